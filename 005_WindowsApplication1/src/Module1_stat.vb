Imports Teigha.Geometry

''' <summary>
''' The helpers that Form1_stat calls: the arithmetic shorthands, the soil, buckling and trench
''' tables, the wall thickness of a pipe, and the state that the sheet jig shares with
''' izracun_statike and izracun_statike2.
''' </summary>
Module Module1_stat
    Public Declare Auto Function SetFocus Lib "user32.dll" (ByVal hWnd As IntPtr) As IntPtr

    ''' <summary>Slope angle β in degrees; izracun_statike2 sets it before the trench widths are read.</summary>
    Public kut_beta As Double = 90
    ''' <summary>1 once the sheet jig has taken a point, 0 when it was cancelled.</summary>
    Public identifikator_staticki As Integer
    ''' <summary>Number of sheets (pipe sections) that the jig previews and the pages count.</summary>
    Public broj_zaglavlja_PUBLIC As Integer = 1
    ''' <summary>Upper-left corner of the first sheet, as the jig took it.</summary>
    Public tocka_staticki_jig As Point3d

    Function ct_sqr(ByVal x As Double) As Double
        Return x * x
    End Function

    Function ct_sqrt(ByVal x As Double) As Double
        Return Math.Sqrt(x)
    End Function

    Function ct_exp(ByVal x As Double) As Double
        Return Math.Exp(x)
    End Function

    Function ct_radians(ByVal stupnjevi As Double) As Double
        Return stupnjevi * Math.PI / 180.0
    End Function

    ' Deformation moduli E [N/mm²] of ATV-A 127 (Table 8): rows soil groups G1 to G4 (non-cohesive,
    ' slightly cohesive, mixed cohesive, cohesive), columns the Proctor densities 85 % to 100 %.
    Private ReadOnly kljucevi_zbijenosti As String() = {"P85", "P90", "P92", "P95", "P97", "P100"}
    Private ReadOnly moduli_tla As Double(,) = {{2.5, 6, 9, 16, 23, 40},
                                                {1.2, 3, 4, 8, 11, 20},
                                                {0.8, 2, 3, 5, 8, 13},
                                                {0.6, 1.5, 2, 4, 6, 10}}

    ''' <summary>
    ''' Soil deformation modulus [N/mm²] for the soil class 0-3 (Nevezano, Slabo vezano, Mješovito
    ''' vezano, Vezano tlo) and the compaction key "P85", "P90", "P92", "P95", "P97" or "P100".
    ''' Example: class 1 with "P95" gives 8.
    ''' </summary>
    Function ct_get_modulus(ByVal grupa_tla As Integer, ByVal zbijenost As String) As Double
        Return moduli_tla(grupa_tla, Array.IndexOf(kljucevi_zbijenosti, zbijenost))
    End Function

    ''' <summary>
    ''' Buckling coefficient α_d for external water pressure (critical pressure α_d · SR) from the
    ''' stiffness ratio VRB = SR/SBh: the free ring's 3, or the bedded ring's 2/√VRB (critical
    ''' pressure 2·√(SR·SBh)) where the soil support makes it larger. The radius/wall ratio does not
    ''' change it.
    ''' </summary>
    Function ct_get_alphad(ByVal omjer_krutosti As Double, ByVal omjer_rm_s As Double) As Double
        Return Math.Max(3.0, 2.0 / Math.Sqrt(omjer_krutosti))
    End Function

    ''' <summary>
    ''' Short-term modulus E [N/mm²] that both sheets give a material (mmvr in Form1_stat, E_modul
    ''' in izracun_statike2): PVC 3200, PEHD 1250, and HDPE's 1000 for any other name.
    ''' </summary>
    Function kratkotrajni_modul(ByVal materijal As String) As Double
        If materijal = "PVC" Then Return 3200.0
        If materijal = "PEHD" Then Return 1250.0
        Return 1000.0
    End Function

    ''' <summary>
    ''' Wall thickness s [mm] of a pipe of SN class sn [kN/m²]. A solid wall follows from the ring
    ''' stiffness SN = E·s³ / (12·Dm³), E the sheets' short-term modulus (N/mm², so SN = sn / 1000) and
    ''' Dm = D − s, the size D being the outside diameter as the sheets take it: with
    ''' k = (12·SN / E)^(1/3), s = D·k / (1 + k). PVC 400 gives 12.05 mm at SN 8, 9.63 mm at SN 4.
    ''' 0 for a profiled pipe, whose ring stiffness then comes from its SN class: a "KOR" material,
    ''' and HDPE, the dialog's name for the profiled PE-HD ("PE-HD KOR" in the tables; PEHD is the
    ''' solid one). A concrete (BC) pipe, rigid, and a pipe without an SN class keep the wall of the
    ''' torviria_1 size tables (inside-diameter sizes for PVC, BC and GRP, outside-diameter ones for
    ''' the others), or debljina_stjenke (the wall that the caller knows) when the table has no such size.
    ''' </summary>
    Function snTOdeblinaStjenke(ByVal sn As Double, ByVal materijal As String, ByVal dimenzija As String, ByVal debljina_stjenke As Double) As Double
        If materijal = "HDPE" Or InStr(materijal, "KOR") > 0 Then Return 0
        Dim promjer As Double = CDbl(dimenzija)
        If materijal <> "BC" And sn > 0 And promjer > 0 Then
            Dim k As Double = (12.0 * (sn / 1000.0) / kratkotrajni_modul(materijal)) ^ (1.0 / 3.0)
            Return promjer * k / (1.0 + k)
        End If
        Dim stjenka As Double = CDbl(torviria_1.Module1_h.vrati_debljinu_stjenke_cijevi(promjer, materijal, If(materijal = "PVC" Or materijal = "BC" Or materijal = "GRP", "ID", "OD")))
        If stjenka = 0 Then stjenka = debljina_stjenke
        Return stjenka
    End Function

    ''' <summary>
    ''' Outside diameter [mm] of a concrete (BC) pipe, whose size is its inside diameter: the size
    ''' plus two walls of the torviria_1 table. Example: "300" gives "430"; a size that the table lacks
    ''' stays as it is.
    ''' </summary>
    Function korekcija_dn(ByVal dimenzija As String, ByVal materijal As String) As String
        Return (CDbl(dimenzija) + 2 * CDbl(torviria_1.Module1_h.vrati_debljinu_stjenke_cijevi(CDbl(dimenzija), materijal, "ID"))).ToString
    End Function

    ''' <summary>
    ''' Minimum trench width [m] by trench depth [m] (EN 1610, Table 2): none below 1 m, 0.80 up to
    ''' 1.75 m, 0.90 up to 4 m, 1.00 deeper.
    ''' </summary>
    Function sirina_iskopa_dubina_rova(ByVal dubina As Double, ByVal dn As Double) As Double
        If dubina < 1.0 Then Return 0
        If dubina <= 1.75 Then Return 0.8
        If dubina <= 4.0 Then Return 0.9
        Return 1.0
    End Function

    ''' <summary>
    ''' Minimum trench width [m] by the pipe's outside diameter [mm] (EN 1610, Table 1): OD + 0.40
    ''' up to DN 225, then OD + 0.50, 0.70, 0.85 and 1.00 above DN 350, 700 and 1200; a sloped
    ''' trench (kut_beta ≤ 60°) above DN 225 needs only OD + 0.40.
    ''' </summary>
    Function sirina_iskopa_dn_cijevi(ByVal dn As Double, ByVal dubina As Double) As Double
        Dim od As Double = dn / 1000.0
        If dn <= 225 Or kut_beta <= 60 Then Return od + 0.4
        If dn <= 350 Then Return od + 0.5
        If dn <= 700 Then Return od + 0.7
        If dn <= 1200 Then Return od + 0.85
        Return od + 1.0
    End Function

    ''' <summary>The upper-left corner of the first sheet that Staticki_DrawJig took.</summary>
    Function VRATI_TOCKU_STATICKI() As Point3d
        Return tocka_staticki_jig
    End Function

End Module
