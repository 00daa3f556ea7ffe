' A dialog for choosing a drain or fixture type for a drawing object. On load it checks the radio
' button that matches the shared string podatak14_form6_c. On confirm it stores the chosen type
' back into that string. It then writes it, together with the other fourteen shared podatak
' strings, as MELREMEXObjekt xdata onto the object whose id is grupa1_id. When shown, it centres
' itself on the monitor named in the registry, and both buttons hand focus back to the CAD main
' window before disposing the form.
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.IO.Ports
Imports System.Management
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.Geometry
Imports Gsce = Gssoft.Gscad.ApplicationServices.Core
Imports System.runtime.InteropServices.Marshal
Imports Newtonsoft.Json.Linq
Imports System.Net.NetworkInformation

Public Class Form6_g1
    ''' <summary>
    ''' Closes the dialog without touching podatak14_form6_c or the drawing. Only the CAD main
    ''' window handle is passed to Module1.SetFocus before the form is disposed.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Module1.SetFocus(Gsce.Application.MainWindow.Handle)
        Me.Dispose()
    End Sub
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Each button is tested by its own If, so if none is checked podatak14_form6_c keeps the
        ' value it had at load and that old value is written again below. If several were checked,
        ' the last one tested wins.
        If RadioButton1.Checked = True Then
            podatak14_form6_c = "WC skoljka"
        End If
        If RadioButton2.Checked = True Then
            podatak14_form6_c = "Pisoar"
        End If
        If RadioButton3.Checked = True Then
            podatak14_form6_c = "Bide"
        End If
        If RadioButton4.Checked = True Then
            podatak14_form6_c = "Tus kada"
        End If
        If RadioButton5.Checked = True Then
            podatak14_form6_c = "Lezeca kada"
        End If
        If RadioButton6.Checked = True Then
            podatak14_form6_c = "Jacuzzi"
        End If
        If RadioButton7.Checked = True Then
            podatak14_form6_c = "Umivaonik"
        End If
        If RadioButton8.Checked = True Then
            podatak14_form6_c = "Perilica rublja"
        End If
        If RadioButton9.Checked = True Then
            podatak14_form6_c = "Perilica suda"
        End If
        If RadioButton10.Checked = True Then
            podatak14_form6_c = "Sudoper"
        End If
        If RadioButton11.Checked = True Then
            podatak14_form6_c = "Trocadero"
        End If
        If RadioButton12.Checked = True Then
            podatak14_form6_c = "Podzbukni sifon"
        End If
        If RadioButton13.Checked = True Then
            podatak14_form6_c = "Kanalica"
        End If
        If RadioButton14.Checked = True Then
            podatak14_form6_c = "Kondenzat"
        End If
        ' "Nema odvod" is stored as "MelremexObjekt", not as its label.
        If RadioButton15.Checked = True Then
            podatak14_form6_c = "MelremexObjekt"
        End If
        If RadioButton16.Checked = True Then
            podatak14_form6_c = "Resetka"
        End If
        ' The write goes to whichever drawing is active at click time, and grupa1_id is opened
        ' through that drawing's database transaction.
        Dim doc As Gssoft.Gscad.ApplicationServices.Document = Gssoft.Gscad.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
        Dim db As Gssoft.Gscad.DatabaseServices.Database = doc.Database
        ' Form6_g1 is modeless: the drawing is locked for the write.
        Using lock As Gssoft.Gscad.ApplicationServices.DocumentLock = doc.LockDocument()
        Dim tr As Gssoft.Gscad.DatabaseServices.Transaction = db.TransactionManager.StartTransaction()
        Using tr
            Dim bt As Gssoft.Gscad.DatabaseServices.BlockTable = DirectCast(tr.GetObject(db.BlockTableId, Gssoft.Gscad.DatabaseServices.OpenMode.ForRead), Gssoft.Gscad.DatabaseServices.BlockTable)
            ' Opened ForWrite because its XData property is replaced further down in the same
            ' transaction.
            Dim objekt As Gssoft.Gscad.DatabaseServices.DBObject = tr.GetObject(grupa1_id, Gssoft.Gscad.DatabaseServices.OpenMode.ForWrite)
            Dim regAppTable As Gssoft.Gscad.DatabaseServices.RegAppTable = tr.GetObject(db.RegAppTableId, Gssoft.Gscad.DatabaseServices.OpenMode.ForRead)
            ' An xdata app name has to exist in the RegAppTable before values tagged with it can
            ' be attached. The table is read-only until the name turns out to be missing, and only
            ' then upgraded. The new record is added to the transaction so it commits together
            ' with the xdata.
            If regAppTable.Has("MELREMEXObjekt") = False Then
                Dim regAppTableRcd As Gssoft.Gscad.DatabaseServices.RegAppTableRecord = New Gssoft.Gscad.DatabaseServices.RegAppTableRecord
                regAppTableRcd.Name = "MELREMEXObjekt"
                regAppTable.UpgradeOpen()
                regAppTable.Add(regAppTableRcd)
                tr.AddNewlyCreatedDBObject(regAppTableRcd, True)
            End If
            ' Dim typedValues(15) gives 16 slots, 0 to 15. Slot 0 holds the app name and slots 1
            ' to 15 hold podatak1 to podatak15 in order, so the fixture picked above lands at slot
            ' 14. Anything reading this xdata must use the same positions.
            Dim typedValues(15) As Gssoft.Gscad.DatabaseServices.TypedValue
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataRegAppName, "MELREMEXObjekt"), 0)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak1_form6_c), 1)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak2_form6_c), 2)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak3_form6_c), 3)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak4_form6_c), 4)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak5_form6_c), 5)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak6_form6_c), 6)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak7_form6_c), 7)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak8_form6_c), 8)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak9_form6_c), 9)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak10_form6_c), 10)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak11_form6_c), 11)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak12_form6_c), 12)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak13_form6_c), 13)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak14_form6_c), 14)
            typedValues.SetValue(New Gssoft.Gscad.DatabaseServices.TypedValue(DxfCode.ExtendedDataAsciiString, podatak15_form6_c), 15)
            ' Assigning XData under this app name replaces the MELREMEXObjekt xdata already on the
            ' entity.
            objekt.XData = New Gssoft.Gscad.DatabaseServices.ResultBuffer(typedValues)
            regAppTable.Dispose()
            ' Commit writes the xdata and any new app record together. If an exception is thrown
            ' before this line, the Using blocks dispose the transaction uncommitted and the
            ' drawing is left unchanged.
            tr.Commit()
            tr.Dispose()
        End Using
        End Using
        ' Runs only after the transaction and document lock have been released, then closes the
        ' dialog the same way as Button1.
        Module1.SetFocus(Gsce.Application.MainWindow.Handle)
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Restores the selection from the current podatak14_form6_c, so reopening the dialog shows
    ''' what Button2 last stored.
    ''' </summary>
    Private Sub Form6_g1_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' "MelremexObjekt" is tested first and ends the sub; a value matching none of the strings
        ' leaves every button unchecked.
        If podatak14_form6_c = "MelremexObjekt" Then
            RadioButton15.Checked = True
            Exit Sub
        End If
        If podatak14_form6_c = "WC skoljka" Then
            RadioButton1.Checked = True
        End If
        If podatak14_form6_c = "Pisoar" Then
            RadioButton2.Checked = True
        End If
        If podatak14_form6_c = "Bide" Then
            RadioButton3.Checked = True
        End If
        If podatak14_form6_c = "Tus kada" Then
            RadioButton4.Checked = True
        End If
        If podatak14_form6_c = "Lezeca kada" Then
            RadioButton5.Checked = True
        End If
        If podatak14_form6_c = "Jacuzzi" Then
            RadioButton6.Checked = True
        End If
        If podatak14_form6_c = "Umivaonik" Then
            RadioButton7.Checked = True
        End If
        If podatak14_form6_c = "Perilica rublja" Then
            RadioButton8.Checked = True
        End If
        If podatak14_form6_c = "Perilica suda" Then
            RadioButton9.Checked = True
        End If
        If podatak14_form6_c = "Sudoper" Then
            RadioButton10.Checked = True
        End If
        If podatak14_form6_c = "Trocadero" Then
            RadioButton11.Checked = True
        End If
        If podatak14_form6_c = "Podzbukni sifon" Then
            RadioButton12.Checked = True
        End If
        If podatak14_form6_c = "Kanalica" Then
            RadioButton13.Checked = True
        End If
        If podatak14_form6_c = "Kondenzat" Then
            RadioButton14.Checked = True
        End If
        If podatak14_form6_c = "Resetka" Then
            RadioButton16.Checked = True
        End If
    End Sub
    Private Sub Form6_g1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' If the registry value is absent, screenTelvilio stays "0" and the form moves only if
        ' some screen's device name is exactly "0". Otherwise it keeps its default start position.
        Dim screenTelvilio As String = "0"
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor",
                             "ESSmonitor",
                             Nothing) IsNot Nothing Then
            ' The value is read a second time for the CStr conversion; the first read only checked
            ' it was present.
            screenTelvilio = CStr(My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor",
                         "ESSmonitor",
                         Nothing))
        End If
        Dim screen As System.Windows.Forms.Screen
        For Each screen In System.Windows.Forms.Screen.AllScreens
            ' The comparison is an exact string match on the device name, and Exit For stops at
            ' the first screen that matches.
            If screen.DeviceName.ToString() = screenTelvilio Then
                Me.StartPosition = FormStartPosition.Manual
                ' Centres the form in the working area. For a 1920x1040 area and a 284x356 form
                ' the offsets are 818 and 342, added to the working area's origin.
                Dim ScreenHeight As Integer = CInt((screen.WorkingArea.Height / 2) - (Me.Height / 2))
                ' CInt rounds half to even, so a 285-wide form on a 1920-wide area gives 960 -
                ' 142.5 = 817.5, which becomes 818.
                Dim ScreenWidth As Integer = CInt((screen.WorkingArea.Width / 2) - (Me.Width / 2))
                ' The working area's origin places the form on the right monitor. With a working
                ' area starting at (1920, 0) and the offsets 818 and 342, the form lands at (2738,
                ' 342).
                Me.Location = screen.WorkingArea.Location + New Size(ScreenWidth, ScreenHeight)
                Exit For
            End If
        Next screen
    End Sub
End Class
