' Reads the palette's current settings into shared module variables and then calls the drawing
' routine named by the selected list item. It first calls lejer, then fills ROTACIJA_OBJEKTA,
' strTocka, IME_OBJEKTA, PROFIL_OBJEKTA and RADNI_TLAK. The called routines see those values only
' through this shared state, so every assignment must come before the dispatch. Each palette
' button whose UseVisualStyleBackColor is False opens one group of names. Within an open group, a
' name that matches sets NAREDBA to the routine's name and calls that routine.
Imports Teigha.Runtime
Imports Teigha.DatabaseServices
Imports Teigha.Geometry
Imports System.Math
Imports Teigha.BoundaryRepresentation
Imports Teigha.Colors
Partial Module FM_Module1


    Sub ubaci()

        ' Runs before any palette value is read, so anything lejer sets up is already in place for
        ' the routine called at the end.
        Call lejer()

        ' Whole quarter turns go to the fixed KUT constants instead of being computed, and 360 is
        ' treated the same as 0.
        If myPalette.NumericUpDown2.Value = 0 Or myPalette.NumericUpDown2.Value = 360 Or myPalette.NumericUpDown2.Value = 90 Or myPalette.NumericUpDown2.Value = 180 Or myPalette.NumericUpDown2.Value = 270 Then

            If myPalette.NumericUpDown2.Value = 360 Then ROTACIJA_OBJEKTA = 0
            If myPalette.NumericUpDown2.Value = 0 Then ROTACIJA_OBJEKTA = 0
            If myPalette.NumericUpDown2.Value = 90 Then ROTACIJA_OBJEKTA = KUT90
            If myPalette.NumericUpDown2.Value = 180 Then ROTACIJA_OBJEKTA = KUT180
            If myPalette.NumericUpDown2.Value = 270 Then ROTACIJA_OBJEKTA = KUT270
        Else
            ' Any other angle is turned from degrees to radians by multiplying by pi/180, so 45
            ' becomes about 0.7854.
            ROTACIJA_OBJEKTA = (0.017453292519943295 * CDbl(myPalette.NumericUpDown2.Value))
        End If


        ' "R" is the default and is kept when none of RadioButton4 to RadioButton7 is checked. If
        ' more than one is checked, the last one in this order wins.
        strTocka = "R"

        If myPalette.RadioButton4.Checked Then strTocka = "M"
        If myPalette.RadioButton5.Checked Then strTocka = "G"
        If myPalette.RadioButton6.Checked Then strTocka = "B"
        If myPalette.RadioButton7.Checked Then strTocka = "O"


        ' BROJ_LW1 and BROJ_LW2 must be valid indexes into their lists, or the Items lookup throws
        ' ArgumentOutOfRangeException before anything is drawn.
        IME_OBJEKTA = myPalette.ListView1.Items.Item(BROJ_LW1).Text
        PROFIL_OBJEKTA = myPalette.ListView2.Items.Item(BROJ_LW2).Text

        ' Starts as "10", so RADNI_TLAK always holds a value even when no pressure radio button is
        ' checked.
        RADNI_TLAK = CStr(10)

        If myPalette.RadioButton1.Checked Then RADNI_TLAK = CStr(10)

        If myPalette.RadioButton2.Checked Then RADNI_TLAK = CStr(16)

        ' A custom pressure is taken as the decimal's own ToString text. RadioButton8 is checked
        ' last, so it overrides RadioButton1 and RadioButton2.
        If myPalette.RadioButton8.Checked Then RADNI_TLAK = myPalette.NumericUpDown1.Value.ToString

        ' Each group runs only while its button shows a non-default back color. The groups are
        ' independent Ifs, so several can run in one pass. If no open group holds the name,
        ' nothing is called and NAREDBA keeps its old value.
        If myPalette.Button1.UseVisualStyleBackColor = False Then

            If IME_OBJEKTA = "EV zasun" Then
                NAREDBA = "EV_ZASUN"
                Call EV_ZASUN()
            End If

            If IME_OBJEKTA = "EVO zasun" Then
                NAREDBA = "EVO_ZASUN"
                Call EVO_ZASUN()
            End If

            If IME_OBJEKTA = "Okrugli zasun" Then
                NAREDBA = "OKRUGLI_ZASUN"
                Call OKRUGLI_ZASUN()
            End If

            If IME_OBJEKTA = "Ovalni zasun" Then
                NAREDBA = "OVALNI_ZASUN"
                Call OVALNI_ZASUN()
            End If

            If IME_OBJEKTA = "Plosnati zasun" Then
                NAREDBA = "PLOSNATI_ZASUN"
                Call PLOSNATI_ZASUN()
            End If
        End If

        ' A name is compared only inside the group whose button is active. A matching name under
        ' an inactive button does nothing.
        If myPalette.Button2.UseVisualStyleBackColor = False Then

            If IME_OBJEKTA = "Leptirasti zatvarac" Then
                NAREDBA = "LEPTIRASTI_ZATVARAC"
                Call LEPTIRASTI_ZATVARAC()
            End If

            If IME_OBJEKTA = "Nepovratni ventil" Then
                NAREDBA = "NEPOVRATNI_VENTIL"
                Call NEPOVRATNI_VENTIL()
            End If

            If IME_OBJEKTA = "Povratni ventil" Then
                NAREDBA = "POVRATNI_VENTIL"
                Call POVRATNI_VENTIL()

            End If
        End If

        ' Only "Nadzemni hidrant" and "Podzemni hidrant" are accepted while Button4 is active.
        If myPalette.Button4.UseVisualStyleBackColor = False Then
            If IME_OBJEKTA = "Nadzemni hidrant" Then
                NAREDBA = "NADZEMNI_HIDRANT"
                Call NADZEMNI_HIDRANT()
            End If

            If IME_OBJEKTA = "Podzemni hidrant" Then
                NAREDBA = "PODZEMNI_HIDRANT"
                Call PODZEMNI_HIDRANT()
            End If

        End If

        ' The PE entries, "Elektrospojnica" and "Prirubnica" share Button3. The strings must match
        ' the ListView1 text exactly.
        If myPalette.Button3.UseVisualStyleBackColor = False Then
            If IME_OBJEKTA = "Elektrospojnica" Then
                NAREDBA = "ELEKTROSPOJNICA"
                Call ELEKTROSPOJNICA()
            End If

            If IME_OBJEKTA = "PE Luk 45" Then
                NAREDBA = "PE_LUK_45"
                Call PE_LUK_45()
            End If

            If IME_OBJEKTA = "PE Luk 90" Then
                NAREDBA = "PE_LUK_90"
                Call PE_LUK_90()
            End If

            If IME_OBJEKTA = "PE Redukcija" Then
                NAREDBA = "PE_REDUKCIJA"
                Call PE_REDUKCIJA()
            End If

            If IME_OBJEKTA = "PE T komad" Then
                NAREDBA = "PE_T_KOMAD"
                Call PE_T_KOMAD()
            End If

            If IME_OBJEKTA = "PE Tuljak" Then
                NAREDBA = "PE_TULJAK"
                Call PE_TULJAK()
            End If

            If IME_OBJEKTA = "PE Tuljak s prirubnicom" Then
                NAREDBA = "PE_TULJAK_S_PRIRUBNICOM"
                Call PE_TULJAK_S_PRIRUBNICOM()
            End If

            If IME_OBJEKTA = "Prirubnica" Then
                NAREDBA = "PRIRUBNICA"
                Call PRIRUBNICA()
            End If
            End If

        If myPalette.Button5.UseVisualStyleBackColor = False Then

            ' "ALK" also appears in the Button6 group. Here it goes to ALK1, and if both buttons
            ' are active, ALK1 runs first and ALK2 runs after it.
            If IME_OBJEKTA = "ALK" Then
                NAREDBA = "ALK1"
                Call ALK1()
            End If

            If IME_OBJEKTA = "F komad" Then
                NAREDBA = "F_KOMAD"
                Call F_KOMAD()
            End If
            If IME_OBJEKTA = "FF komad" Then
                NAREDBA = "FF_KOMAD"
                Call FF_KOMAD()
            End If

            If IME_OBJEKTA = "FFK 45 komad" Then
                NAREDBA = "FFK_45_KOMAD"
                Call FFK_45_KOMAD()
            End If

            If IME_OBJEKTA = "FFK 11 komad" Then
                NAREDBA = "FFK_11_KOMAD"
                Call FFK_11_KOMAD()
            End If

            If IME_OBJEKTA = "FFK 22 komad" Then
                NAREDBA = "FFK_22_KOMAD"
                Call FFK_22_KOMAD()
            End If

            If IME_OBJEKTA = "FFK 30 komad" Then
                NAREDBA = "FFK_30_KOMAD"
                Call FFK_30_KOMAD()
            End If

            If IME_OBJEKTA = "FFR komad" Then
                NAREDBA = "FFR_KOMAD"
                Call FFR_KOMAD()
            End If

            If IME_OBJEKTA = "Q komad" Then
                NAREDBA = "Q_KOMAD"
                Call Q_KOMAD()
            End If

            If IME_OBJEKTA = "N komad" Then
                NAREDBA = "N_KOMAD"
                Call N_KOMAD()
            End If

            If IME_OBJEKTA = "T komad" Then
                NAREDBA = "T_KOMAD"
                Call T_KOMAD()
            End If

            If IME_OBJEKTA = "TT komad" Then
                NAREDBA = "TT_KOMAD"
                Call TT_KOMAD()
            End If

        End If

        ' The second group that accepts "ALK" sends it to ALK2 instead of ALK1. When both groups
        ' are active, NAREDBA ends as "ALK2".
        If myPalette.Button6.UseVisualStyleBackColor = False Then
            If IME_OBJEKTA = "ALK" Then
                NAREDBA = "ALK2"
                Call ALK2()
            End If


            If IME_OBJEKTA = "E komad" Then
                NAREDBA = "E_KOMAD"
                Call E_KOMAD()
            End If

            If IME_OBJEKTA = "MMA komad" Then
                NAREDBA = "MMA_KOMAD"
                Call MMA_KOMAD()
            End If

            If IME_OBJEKTA = "MMB komad" Then
                NAREDBA = "MMB_KOMAD"
                Call MMB_KOMAD()
            End If

            If IME_OBJEKTA = "MMK 11 komad" Then
                NAREDBA = "MMK_11_KOMAD"
                Call MMK_11_KOMAD()
            End If

            If IME_OBJEKTA = "MMK 22 komad" Then
                NAREDBA = "MMK_22_KOMAD"
                Call MMK_22_KOMAD()
            End If

            If IME_OBJEKTA = "MMK 30 komad" Then
                NAREDBA = "MMK_30_KOMAD"
                Call MMK_30_KOMAD()
            End If

            If IME_OBJEKTA = "MMK 45 komad" Then
                NAREDBA = "MMK_45_KOMAD"
                Call MMK_45_KOMAD()
            End If

            If IME_OBJEKTA = "MMQ komad" Then
                NAREDBA = "MMQ_KOMAD"
                Call MMQ_KOMAD()
            End If

            If IME_OBJEKTA = "MMR komad" Then
                NAREDBA = "MMR_KOMAD"
                Call MMR_KOMAD()
            End If

            If IME_OBJEKTA = "U komad" Then
                NAREDBA = "U_KOMAD"
                Call U_KOMAD()
            End If

            If IME_OBJEKTA = "UEM komad" Then
                NAREDBA = "UEM_KOMAD"
                Call UEM_KOMAD()
            End If

            ' The last check in the dispatch, and the only name here that is not a fitting piece.
            If IME_OBJEKTA = "Cijev" Then
                NAREDBA = "CIJEV"
                Call CIJEV()
            End If


        End If

    End Sub

End Module
