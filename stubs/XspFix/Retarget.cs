// Host fix for Debian's xsp4 4.2 on Mono 6.8: writes a copy of xsp4.exe whose Mono.Security.Protocol.Tls references point at this assembly.
//   mono XspFix.exe /usr/lib/mono/4.5/xsp4.exe OUTDIR   (then: MONO_PATH=OUTDIR mono OUTDIR/xsp4.exe ...)
using System;
using System.IO;
using System.Reflection;
using Mono.Cecil;

namespace XspFix
{
    static class Retarget
    {
        static int Main(string[] args)
        {
            string source = args.Length > 0 ? args[0] : "/usr/lib/mono/4.5/xsp4.exe";
            string outDir = args.Length > 1 ? args[1] : ".";
            Directory.CreateDirectory(outDir);

            string self = Assembly.GetExecutingAssembly().Location;
            var selfName = AssemblyName.GetAssemblyName(self);
            var target = new AssemblyNameReference(selfName.Name, selfName.Version);

            var module = ModuleDefinition.ReadModule(source);
            module.AssemblyReferences.Add(target);
            int moved = 0;
            foreach (TypeReference t in module.GetTypeReferences())
            {
                if (t.Namespace == "Mono.Security.Protocol.Tls")
                {
                    t.Scope = target;
                    moved++;
                }
            }
            module.Write(Path.Combine(outDir, Path.GetFileName(source)));
            string copy = Path.Combine(outDir, Path.GetFileName(self));
            if (!string.Equals(Path.GetFullPath(copy), Path.GetFullPath(self), StringComparison.Ordinal))
                File.Copy(self, copy, true);
            Console.WriteLine("retargeted " + moved + " types of " + source + " into " + outDir);
            return moved > 0 ? 0 : 1;
        }
    }
}
