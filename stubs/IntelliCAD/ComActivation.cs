// Stand-in for two COM members that fail under Mono: Activator.CreateInstance on a
// type from Type.GetTypeFromCLSID aborts the process, and Marshal.GetTypeFromCLSID throws. These
// global-namespace classes shadow System.Activator and System.Runtime.InteropServices.Marshal for the
// connectors without changing their calls, and hand back this library's object for the class ids that
// the connectors create (IntelliCAD points). Any other type goes to the framework as before.
using System;
using System.Collections.Generic;

public static class Activator
{
    // The point class ids named in the IntelliCAD-family connectors.
    private static readonly Dictionary<Guid, Type> Classes = new Dictionary<Guid, Type>
    {
        { new Guid("26CE3DC3-23CC-11D1-BCE4-080009DC5D18"), typeof(IntelliCAD.Point) },
        { new Guid("2F35DFE0-BA54-11CF-9DA5-00AA0062F248"), typeof(IntelliCAD.Point) },
        { new Guid("6fca29fa-1c58-11d5-9f7a-006067325eac"), typeof(IntelliCAD.Point) },
        { new Guid("6fca2b55-1c58-11d5-9f7a-006067325eac"), typeof(IntelliCAD.Point) },
        { new Guid("F263B0C4-AFCA-11D2-B1FE-0000F8751734"), typeof(IntelliCAD.Point) },
        { new Guid("29CD7BAF-1B03-4E7A-B99A-75E4C182CF11"), typeof(IntelliCAD.Point) },
        { new Guid("29CD7BB1-1B03-4E7A-B99A-75E4C182CF11"), typeof(IntelliCAD.Point) },
        { new Guid("708C22A1-2ADD-11D3-95E9-006097466B5E"), typeof(IntelliCAD.Point) },
        { new Guid("708C22AB-2ADD-11D3-95E9-006097466B5E"), typeof(IntelliCAD.Point) },
        { new Guid("8011C117-7E36-11D1-BC5A-0060089608A4"), typeof(IntelliCAD.Point) },
        { new Guid("0F14348D-C56A-11D0-B01F-0060B04777E3"), typeof(IntelliCAD.Point) },
        { new Guid("a47e627b-b65b-4a4e-a71e-aee70e271db4"), typeof(IntelliCAD.Point) },
        { new Guid("a69fbcb4-84a9-11d1-8697-080009bec73b"), typeof(IntelliCAD.Point) },
        { new Guid("180DA3EF-62CA-11d0-AA92-0060080030F2"), typeof(IntelliCAD.Point) },
        { new Guid("DE9DE666-6C41-4dfd-8459-1370D4785A98"), typeof(IntelliCAD.Point) },
        { new Guid("DE9DE666-6C41-4dfd-8459-1370D4786270"), typeof(IntelliCAD.Point) },
        { new Guid("DE9DE666-6C41-4dfd-8459-1370D4786546"), typeof(IntelliCAD.Point) },
        { new Guid("DE9DE666-6C41-4dfd-8459-1370D4786AA2"), typeof(IntelliCAD.Point) },
    };

    internal static Type Find(Guid clsid) => Classes.TryGetValue(clsid, out var t) ? t : null;

    public static object CreateInstance(Type type)
    {
        if (type != null && type.IsCOMObject)
        {
            var t = Find(type.GUID);
            if (t == null) throw new System.Runtime.InteropServices.COMException("Class not registered", unchecked((int)0x80040154));
            return System.Activator.CreateInstance(t);
        }
        return System.Activator.CreateInstance(type);
    }
}

public static class Marshal
{
    public static Type GetTypeFromCLSID(Guid clsid) => Activator.Find(clsid) ?? System.Runtime.InteropServices.Marshal.GetTypeFromCLSID(clsid);
}
