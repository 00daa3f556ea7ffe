' The host program, the CAD program's part and no more: mono cadhost.exe [--gstar] PLUGIN.dll...
' loads the COM stand-ins and the plug-ins, then runs the command loop of the BricsCAD stand-in
' (or, with --gstar, of the GstarCAD one) on this, the Windows Forms thread.
Imports System.Reflection

Module Program
    <STAThread>
    Sub Main(ByVal args As String())
        Dim folder = AppDomain.CurrentDomain.BaseDirectory
        Assembly.LoadFrom(Path.Combine(folder, "ComStandIns.dll"))
        Dim plugins = args.Where(Function(a) Not a.StartsWith("--")).Select(Function(a) Assembly.LoadFrom(Path.GetFullPath(a))).ToList()
        If args.Contains("--gstar") Then
            Gssoft.Gscad.ApplicationServices.CadHost.Run(plugins)
        Else
            Bricscad.ApplicationServices.CadHost.Run(plugins)
        End If
    End Sub
End Module
