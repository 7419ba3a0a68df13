namespace update.My
{
    // What Visual Basic's My gave the program: the application's folder, through ApplicationBase.Info.
    internal static class MyProject
    {
        internal static readonly Microsoft.VisualBasic.ApplicationServices.ApplicationBase Application = new Microsoft.VisualBasic.ApplicationServices.ApplicationBase();
    }
}
