// Plain stand-in for HTMLHelpCtl, the HTML Help (CHM) viewer control that 019's Graph window calls
// for its Help > Contents menu (HTMLHelpCtl.HtmlHelp(hwnd, chmFile, command, data)). There is no CHM
// viewer on this machine: no help window opens, and the call answers 0, the HtmlHelp API's "no
// window was created".
public static class HTMLHelpCtl
{
    public static int HtmlHelp(int hwndCaller, string file, int command, int data)
    {
        return 0;
    }
}
