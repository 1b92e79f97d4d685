// Written for the build: the My.MyProject object that My/MySettings.Designer.cs uses, which a
// Visual Basic project gets from its compiler and this C# project has to declare.
namespace SEARCH.My
{
    internal static class MyProject
    {
        private static MyApplication _Application;

        internal static MyApplication Application
        {
            get
            {
                if (_Application == null) _Application = new MyApplication();
                return _Application;
            }
        }
    }

    internal class MyApplication : Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase
    {
    }
}
