Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports GcadApp = Gssoft.Gscad.ApplicationServices.Core.Application

''' <summary>
''' The size of the pipe picked by specijevi and its partner runs (LINIJA_ID_f_cijev_1..3): cold
''' water and hydrant in GroupBox1, circulation in GroupBox2, hot water in GroupBox3, each with a
''' free size (Ostalo) in its NumericUpDown.
''' </summary>
Partial Public Class Form_cijev

    ''' <summary>
    ''' Primijeni: each run gets the size chosen in its layer's group as SolvoZa xdata [4]; a run
    ''' whose group is closed or has nothing chosen keeps its size.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim doc As Document = GcadApp.DocumentManager.MdiActiveDocument
        Using doc.LockDocument()
            Using tr As Transaction = doc.Database.TransactionManager.StartTransaction()
                For Each id In {LINIJA_ID_f_cijev_1, LINIJA_ID_f_cijev_2, LINIJA_ID_f_cijev_3}
                    If id.IsNull Then Continue For
                    Dim cijev As Entity = tr.GetObject(id, OpenMode.ForWrite)
                    Dim velicina As String = odabrana_velicina(cijev.Layer)
                    Dim xd As ResultBuffer = cijev.GetXDataForApplication("SolvoZa")
                    If velicina = "" Or xd Is Nothing Then Continue For
                    Dim podaci As New List(Of TypedValue)(xd.AsArray())
                    While podaci.Count < 5
                        podaci.Add(New TypedValue(DxfCode.ExtendedDataAsciiString, "0"))
                    End While
                    podaci(4) = New TypedValue(DxfCode.ExtendedDataAsciiString, velicina)
                    cijev.XData = New ResultBuffer(podaci.ToArray())
                Next
                tr.Commit()
            End Using
        End Using
        Me.Close()
    End Sub

    ' The size checked in the group of the layer's run, or "".
    Private Function odabrana_velicina(ByVal lejer As String) As String
        Dim grupa As GroupBox = GroupBox1
        Dim ostalo As NumericUpDown = NumericUpDown2
        If lejer.EndsWith("_CIR_VOD") Then grupa = GroupBox2 : ostalo = NumericUpDown3
        If lejer.EndsWith("_TL_VOD") Then grupa = GroupBox3 : ostalo = NumericUpDown4
        If Not grupa.Enabled Then Return ""
        For Each c As Control In grupa.Controls
            If TypeOf c Is RadioButton AndAlso CType(c, RadioButton).Checked Then
                If c Is RadioButton8 Or c Is RadioButton16 Or c Is RadioButton24 Then Return ostalo.Value.ToString
                Return c.Text.Substring(1)
            End If
        Next
        Return ""
    End Function
End Class
