' When the form first appears, it reads a screen device name saved under the current user's
' registry key and, if a connected screen has that name, centres the form in that screen's working
' area; otherwise the form stays where it is.
Imports System
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.Win32
Imports System.Threading.Thread

Imports System.Data.OleDb
Imports System.Windows
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports RALNOLOR.OfficeExcel
Imports System.Drawing
Imports RALNOLOR.CDALibr
Imports vb = Microsoft.VisualBasic
Imports RALNOLOR.AcadLibr
Imports System.Reflection.Emit
Imports Newtonsoft.Json
Imports System.Management
Imports RALNOLOR.Form2

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Button31_MouseMove(sender As Object, e As MouseEventArgs)
    End Sub

    Private Sub Form1_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim scr As Screen
        Dim sReg As String = "0"
        ' GetValue returns Nothing when the key or value is missing, so sReg then keeps its
        ' default and is compared like any other name.
        If My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing) IsNot Nothing Then sReg = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\ESSmonitor", "ESSmonitor", Nothing)
        For Each scr In Screen.AllScreens

            If scr.DeviceName.ToString = sReg Then

                Me.StartPosition = FormStartPosition.Manual

                ' `/` yields a Double that is rounded to Integer; e.g. height 1041 and form 400
                ' gives 520.5 - 200 = 320.5, which rounds to 320.
                Dim hgt As Integer = scr.WorkingArea.Height / 2 - Me.Height / 2
                Dim wdt As Integer = scr.WorkingArea.Width / 2 - Me.Width / 2
                ' The offset is added to the working area's top-left corner, so monitors at negative
                ' coordinates work too.
                Me.Location = scr.WorkingArea.Location + New Point(wdt, hgt)
                ' Only the first screen whose name matches is used.
                Exit For
            End If
        Next
    End Sub
End Class
