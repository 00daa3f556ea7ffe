namespace PririMex.My
{
    // The VB runtime's application object of the program (the generated part that is not here):
    // MySettings reads SaveMySettingsOnExit and listens to its Shutdown event.
    internal static class MyProject
    {
        private static readonly MyApplication application = new MyApplication();

        internal static MyApplication Application
        {
            get { return application; }
        }
    }

    internal class MyApplication : global::Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase
    {
    }
}
