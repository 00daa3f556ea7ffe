Imports System
Imports Bricscad.ApplicationServices
Imports Teigha.Runtime

Imports Bricscad.EditorInput

Imports Teigha.DatabaseServices
Imports Teigha.Geometry

Public Class PointCommands
    <CommandMethod("ESSgt")> _
  Public Shared Sub ESSgt()
        ' Errors are skipped so the focus call after the dialog still runs.
        On Error Resume Next
        SetFocus(Application.MainWindow.Handle)

        ' frm_gt is shared with ESSgt3d, so the mode flag, caption, label, spinner visibility and
        ' button text are all set again each time; otherwise the other command's setup would stay.
        ucrtaj_3d_tocke = 0
        frm_gt.Text = "Postavke tocke"
        frm_gt.Label2.Visible = True
        frm_gt.NumericUpDown1.Visible = True
        frm_gt.Button2.Text = "Ucrtaj tocke"
        Application.ShowModalDialog(frm_gt)

        SetFocus(Application.MainWindow.Handle)
    End Sub

    <CommandMethod("ESSgetatt")> _
  Public Shared Sub ESSgetatt()
        On Error Resume Next
        SetFocus(Application.MainWindow.Handle)
        get_att()
        SetFocus(Application.MainWindow.Handle)
    End Sub

    <CommandMethod("ESSoknaislivnici")> _
    Public Shared Sub ESSoknaislivnici()
        On Error Resume Next
        SetFocus(Application.MainWindow.Handle)

        Application.ShowModalDialog(frm_tocke_okna)

        SetFocus(Application.MainWindow.Handle)
    End Sub


    <CommandMethod("ESSispisterena")> _
  Public Shared Sub ESSispisterena()
        On Error Resume Next
        SetFocus(Application.MainWindow.Handle)
        Application.ShowModalDialog(frm_tocke)
        SetFocus(Application.MainWindow.Handle)
    End Sub

    <CommandMethod("ESSupisterena")> _
Public Shared Sub ESSupisterena()
        On Error Resume Next
        SetFocus(Application.MainWindow.Handle)
        ' A new form per call, so these visibility changes do not carry over to other uses.
        Dim csvf As Form_ispis_tocaka = New Form_ispis_tocaka

        csvf.Label1.Visible = False
        csvf.Button4.Visible = False
        csvf.Button5.Visible = True
        csvf.Button7.Visible = True
        csvf.Button8.Visible = True


        Application.ShowModalDialog(csvf)
        csvf.Dispose()
        SetFocus(Application.MainWindow.Handle)
    End Sub

    <CommandMethod("ESSgt3d")> _
Public Shared Sub ESSgt3d()
        On Error Resume Next
        SetFocus(Application.MainWindow.Handle)

        ' Hides the spinner and label that ESSgt shows, keeping the shared form consistent with
        ' the 3D mode.
        ucrtaj_3d_tocke = 1

        frm_gt.Text = "Ucrtaj 3D tocke"
        frm_gt.Label2.Visible = False
        frm_gt.NumericUpDown1.Visible = False
        frm_gt.Button2.Text = "Ucrtaj 3D tocke"


        Application.ShowModalDialog(frm_gt)
        SetFocus(Application.MainWindow.Handle)

    End Sub


End Class

Public Class insertBlock
    Inherits EntityJig

    Dim lastmousePosition As New Point3d

    Public Sub New(ByVal ent As Entity)
        MyBase.New(ent)
    End Sub

    ' The jigged block reference
    Public Property jiggedBlockReference() As BlockReference
        Get
            Return Entity
        End Get
        Set(ByVal value As BlockReference)
        End Set
    End Property

    ' Position of the block reference being placed

    Public Property currentPosition() As Point3d
        Get
            Return jiggedBlockReference.Position
        End Get
        Set(ByVal value As Point3d)
        End Set
    End Property

    ' This function will be called by the user-input
    ' (mouse-move) loop that the EntityJig will be
    ' doing when AcquireEntity() is called
    Protected Overrides Function Sampler(ByVal prompts As JigPrompts) As SamplerStatus
        ' We set up the current point prompt options

        Dim opts As JigPromptPointOptions = _
        New JigPromptPointOptions("Tocka ubacaja :")
        ' Lets a typed point keep its Z value instead of being projected.
        opts.UserInputControls = _
        UserInputControls.Accept3dCoordinates
        Dim res As PromptPointResult = _
          prompts.AcquirePoint(opts)
        ' Get out if the user cancelled or errored-out
        If (res.Status <> PromptStatus.OK) Then
            ' Cancel or error clears identifikator to 0, while an accepted point sets it to 1
            ' below, so the flag tells whether the last sample gave a placement point.
            identifikator = 0
            Return SamplerStatus.Cancel
        End If
        ' We need to grab the point and check whether
        ' it has moved (in model-space)
        ' Normally we'd save the first value's screen
        ' point - here the entity has a position
        ' property value to which we compare it
        Dim acPoint3d As Point3d = New Point3d()
        acPoint3d = res.Value
        ' We test to see if the new "current point"
        ' is different from the Point3d value which
        ' represents the current entity's position
        ' If it is the same, then we don't want to
        ' trigger a model update

        If (acPoint3d.IsEqualTo(currentPosition, _
        New Tolerance(0.001, 0.001))) Then
            Return SamplerStatus.NoChange
        End If
        ' Update reads this field, so it must be stored before returning OK.
        lastmousePosition = acPoint3d
        identifikator = 1

        Return SamplerStatus.OK
    End Function

    ' Here we'll update the drawing based on the
    ' new information gathered (the jig)

    Protected Overrides Function Update() As Boolean
        ' In our simple case, all we have to do is
        ' assign the acquired point value to the
        ' current entity's Position property
        jiggedBlockReference.Position = lastmousePosition
        Return True
    End Function
End Class
