' Runs an interactive drag in which the user picks a point and the jig keeps the latest sampled
' position in a shared variable. StartJig launches the drag through the editor, and the editor
' calls Sampler for each cursor movement. Sampler ignores moves of under 0.01 units and can
' flatten the point's Z to 0, depending on CheckBox7. When the drag ends with OK, StartJig sets
' the shared flags to 1. Any other ending resets those flags and runs the cleanup steps.
Imports Gssoft.Gscad
Imports Gssoft.Gscad.Runtime
Imports Gssoft.Gscad.Colors
Imports Gssoft.Gscad.Geometry
Imports Gssoft.Gscad.EditorInput
Imports Gssoft.Gscad.ApplicationServices
Imports Gssoft.Gscad.DatabaseServices
Imports Gssoft.Gscad.GraphicsInterface
Imports GdbMgd = Gssoft.Gscad.Internal.Reactors
Imports System.Management

Imports Newtonsoft.Json
Imports System.Management.ManagementObjectCollection

Partial Public Class jig_din_crtanje_cijevovoda_3
    Inherits DrawJig

    'setup your private variables here...
    Dim BasePt As Point3d

    ''' <summary>
    ''' Holds the result of the drag, which StartJig returns on both of its exit paths.
    ''' </summary>
    Dim myPR As PromptPointResult

    Dim myLine1 As New Line

    Dim myLine1_1 As New Line

    Dim myLine2 As New Line

    Dim myLine3 As New Line
    Dim myLine4 As New Line
    Dim myLine5 As New Line
    Dim myLine6 As New Line

    Dim myLine6_1 As New Line

    Dim myLine7 As New Line
    Dim myLine8 As New Line

    Dim myLine9 As New Line
    Dim myLine9_1 As New Line
    Dim myLine_p As New Line
    Dim myLine_c As New Line
    Dim myLine_n As New Line


    Dim CIR1 As New Circle
    Dim CIR2 As New Circle
    Dim CIR3 As New Circle

    Dim CIR_C1 As New Circle
    Dim CIR_C2 As New Circle
    Dim CIR_C3 As New Circle
    Dim CIR_C4 As New Circle
    Dim CIR_C5 As New Circle
    Dim CIR_C6 As New Circle
    Dim CIR_C7 As New Circle
    Dim CIR_C8 As New Circle
    Dim CIR_C9 As New Circle

    Dim MELREMEXText1 As New DBText
    Dim MELREMEXText2 As New DBText
    Dim MELREMEXText3 As New DBText
    Dim MELREMEXText4 As New DBText

    'Displays the JigProcess
    Public Function StartJig() As PromptPointResult
        Dim myPR_r As Point3d
        Dim myDOC As Document = Core.Application.DocumentManager.MdiActiveDocument
        Dim ED As Editor = myDOC.Editor
        ' The editor keeps calling Sampler until the user accepts, cancels or presses Enter.
        myPR = ED.Drag(Me) ' <-- launch the prompt


        ' The body runs at most once. An OK status returns at once. Any other status matches no
        ' case, and the While test is then false, so control falls through to the cleanup.
        Do
            Select Case myPR.Status
                Case PromptStatus.OK
                    din_crtanje_ident = 1
                    myPR_r = din_pt3_prva_t_crtanje


                    Sam_status = 1
                    Return myPR

            End Select


        Loop While (myPR.Status = PromptStatus.OK)


        ' Reached only when the drag did not end with OK.
        din_crtanje_ident = 0
        Sam_status = 0
        RemoveHandler Core.Application.DocumentManager.MdiActiveDocument.Editor.PointMonitor, AddressOf EditorSample_3.OnPointMonitor
        ispravi_kraj_tri_linije()
        mypalleteWD.Button27.Enabled = False
        Return myPR

    End Function


    'this is the code executed by the CAD application
    Protected Overrides Function Sampler(ByVal prompts As JigPrompts) As SamplerStatus

        Dim TextOpts As JigPromptPointOptions = New JigPromptPointOptions
        ' Accepting a null response lets Enter end the drag with a non-OK status, which leads
        ' StartJig into its cleanup path.
        TextOpts.UserInputControls = UserInputControls.Accept3dCoordinates Or UserInputControls.NullResponseAccepted


        TextOpts.Message = "Oznaci tocku :"
        Dim TextPR As PromptPointResult = prompts.AcquirePoint(TextOpts)
        'If tocka na visini kao i prva t
        If TextPR.Value.IsEqualTo(BasePt, New Tolerance(0.01, 0.01)) Then
            Return SamplerStatus.NoChange
        Else

            BasePt = TextPR.Value
            BasePt = New Point3d(BasePt.X, BasePt.Y, 0)
            ' When the box is unchecked, the picked Z is put back, so Z stays at 0 only when the
            ' box is checked.
            If mypalleteWD.CheckBox7.Checked = False Then
                'ne promijeni visinu

                BasePt = New Point3d(BasePt.X, BasePt.Y, TextPR.Value.Z)
            Else
                'promijeni visinu

            End If


            din_pt3_druga_t_crtanje = BasePt

            ' OK tells the jig that the sample changed, so it redraws.
            Return SamplerStatus.OK
        End If

    End Function


End Class
