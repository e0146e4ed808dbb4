// Stand-in for Microsoft.VisualBasic.Interaction for C# callers: GetObject(, "X") can't attach to a running
// program under Mono, so it hands back the stand-in CAD for that ProgId; the other members forward to the runtime.
using CadStandIn;
using Microsoft.VisualBasic;

public static class Interaction
{
    public static object GetObject(string PathName = null, string Class = null)
    {
        return string.IsNullOrEmpty(Class) ? Microsoft.VisualBasic.Interaction.GetObject(PathName, Class) : ComRegistry.Create(Class);
    }

    public static object CreateObject(string ProgId, string ServerName = "")
    {
        return Microsoft.VisualBasic.Interaction.CreateObject(ProgId, ServerName);
    }

    public static void AppActivate(string Title) { Microsoft.VisualBasic.Interaction.AppActivate(Title); }

    public static void AppActivate(int ProcessId) { Microsoft.VisualBasic.Interaction.AppActivate(ProcessId); }

    public static MsgBoxResult MsgBox(object Prompt, MsgBoxStyle Buttons = MsgBoxStyle.OkOnly, object Title = null)
    {
        return Microsoft.VisualBasic.Interaction.MsgBox(Prompt, Buttons, Title);
    }
}
