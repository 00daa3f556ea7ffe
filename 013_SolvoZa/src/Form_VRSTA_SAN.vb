Imports Gssoft.Gscad.DatabaseServices

''' <summary>
''' The fixture picked by sanitarije (OBJECT_ID_V_SAN, its xdata in podatak1..15_form): the type
''' (RadioButton1-13: WC ... BOJLER), its count (NumericUpDown1-13) and flow in l/s
''' (NumericUpDown14-25, none for BOJLER).
''' </summary>
Partial Public Class Form_VRSTA_SAN

    Private ReadOnly vrste() As String = {"WC", "PISOAR", "BIDE", "TUS", "KADA", "JAKUZZI", "UMIVAONIK", "VES_MASINA", "SUD_MASINA", "SUDOPER", "TROCADERO", "HOLENDER", "BOJLER"}

    ''' <summary>
    ''' Primijeni: writes the checked type, its count and flow into the fixture's SolvoZa xdata
    ''' ([2], [3], [10]); the other fields stay as read.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim podaci() As String = {"SolvoZa", podatak1_form, podatak2_form, podatak3_form, podatak4_form, podatak5_form, podatak6_form, podatak7_form, podatak8_form, podatak9_form, podatak10_form, podatak11_form, podatak12_form, podatak13_form, podatak14_form, podatak15_form}
        For i = 1 To 13
            If CType(Controls("RadioButton" & i), RadioButton).Checked Then
                podaci(2) = vrste(i - 1)
                podaci(3) = CType(Controls("NumericUpDown" & i), NumericUpDown).Value.ToString
                If i <= 12 Then podaci(10) = CType(Controls("NumericUpDown" & (i + 13)), NumericUpDown).Value.ToString
            End If
        Next
        XDATA_upisi_u_objekt_PRORACUN(OBJECT_ID_V_SAN, podaci(0), podaci(1), podaci(2), podaci(3), podaci(4), podaci(5), podaci(6), podaci(7), podaci(8), podaci(9), podaci(10), podaci(11), podaci(12), podaci(13), podaci(14), podaci(15))
        Me.Hide()
    End Sub

    ' The one instance is shown again by sanitarije, so closing only hides it.
    Private Sub Form_VRSTA_SAN_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
