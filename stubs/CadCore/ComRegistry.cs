// Stand-in for the COM class registry: GetObject/CreateObject by ProgId, and creation by CLSID, find the
// stand-in class carrying that [ProgId]/[Guid] in the loaded assemblies or the program's folder (*.dll).
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.InteropServices;

namespace CadStandIn
{
    public static class ComRegistry
    {
        /// <summary>Creates the class whose [ProgId] is progId (case-insensitive); fails as GetObject does (error 429) when none.</summary>
        public static object Create(string progId)
        {
            var t = Find(a => a.GetCustomAttributes(typeof(ProgIdAttribute), false).Cast<ProgIdAttribute>()
                .Any(p => string.Equals(p.Value, progId, StringComparison.OrdinalIgnoreCase)));
            if (t == null) throw new COMException("Cannot create ActiveX component.", unchecked((int)0x800A01AD));
            return Activator.CreateInstance(t);
        }

        /// <summary>Creates the class whose [Guid] is clsid (what Activator.CreateInstance(Type.GetTypeFromCLSID(clsid)) does).</summary>
        public static object CreateFromClsid(Guid clsid)
        {
            var t = Find(a => !a.IsInterface && a.GetCustomAttributes(typeof(GuidAttribute), false).Cast<GuidAttribute>()
                .Any(g => new Guid(g.Value) == clsid));
            if (t == null) throw new COMException("Class not registered", unchecked((int)0x80040154));
            return Activator.CreateInstance(t);
        }

        static Type Find(Func<Type, bool> match)
        {
            foreach (var a in Assemblies())
            {
                Type[] types;
                try { types = a.GetTypes(); } catch (ReflectionTypeLoadException ex) { types = ex.Types.Where(x => x != null).ToArray(); }
                catch { continue; }
                var t = types.FirstOrDefault(x => x.IsClass && !x.IsAbstract && match(x));
                if (t != null) return t;
            }
            return null;
        }

        static IEnumerable<Assembly> Assemblies()
        {
            var loaded = AppDomain.CurrentDomain.GetAssemblies().Where(a => !a.IsDynamic).ToList();
            foreach (var a in loaded) yield return a;
            var names = new HashSet<string>(loaded.Select(a => a.GetName().Name), StringComparer.OrdinalIgnoreCase);
            foreach (var f in Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, "*.dll"))
            {
                if (names.Contains(Path.GetFileNameWithoutExtension(f))) continue;
                Assembly a = null;
                try { a = Assembly.LoadFrom(f); } catch { }
                if (a != null) yield return a;
            }
        }
    }
}
