// Test helpers for the IntelliCAD-family connectors: each test starts on an empty stand-in drawing with the
// user's answers queued for the prompts.
using System;
using System.IO;
using System.Linq;
using CadStandIn;

static class CadStandInHelpers
{
    /// <summary>An empty drawing; the given lines are the user's answers, in order (none left = Esc).</summary>
    public static void Fresh(params string[] answers)
    {
        Drawing.Reset();
        string f = Path.GetTempFileName();
        File.WriteAllLines(f, answers);
        Environment.SetEnvironmentVariable("CADSTANDIN_INPUT", f);
        InputQueue.Reset();
    }

    public static CadEntity Only(string type) => Drawing.Entities.Single(e => e.Type == type);

    public static string TempFile(string extension) => Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") + extension);

    /// <summary>connect2Cad of the connector type, run where the CAD's stand-in library is absent.</summary>
    public static bool ConnectsWithout(string standInDll, Type connector)
    {
        string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(dir);
        foreach (var f in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
            if (!Path.GetFileName(f).Equals(standInDll, StringComparison.OrdinalIgnoreCase)) File.Copy(f, Path.Combine(dir, Path.GetFileName(f)));
        var d = AppDomain.CreateDomain("no-cad", null, new AppDomainSetup { ApplicationBase = dir });
        try
        {
            d.SetData("connector", connector.AssemblyQualifiedName);
            d.DoCallBack(ConnectHere);
            return (bool)d.GetData("connected");
        }
        finally { AppDomain.Unload(d); }
    }

    static void ConnectHere()
    {
        var t = Type.GetType((string)AppDomain.CurrentDomain.GetData("connector"));
        AppDomain.CurrentDomain.SetData("connected", t.GetMethod("connect2Cad").Invoke(Activator.CreateInstance(t), null));
    }
}
