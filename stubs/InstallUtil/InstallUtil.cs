// Stand-in for Windows' installutil (stubs/InstallUtil): "installutil /KEY=value ... assembly.dll"
// runs every public Installer marked [RunInstaller(true)] in the assembly, as a setup's installer
// custom action runs: Context holds the /KEY=value parameters (key without the / or -, value as
// given), then Install(state) and Commit(state); an exception rolls the installers back.
// Mono's own installutil cannot do this: it refuses /KEY=value options and sets no Context.
using System;
using System.Collections;
using System.ComponentModel;
using System.Configuration.Install;
using System.IO;
using System.Reflection;

static class InstallUtil
{
    static int Main(string[] args)
    {
        var contexto = new InstallContext();
        var ensamblados = new ArrayList();
        foreach (string a in args)
        {
            int igual = a.IndexOf('=');
            if ((a.StartsWith("/") || a.StartsWith("-")) && igual > 1)
                contexto.Parameters[a.Substring(1, igual - 1)] = a.Substring(igual + 1);
            else
                ensamblados.Add(a);
        }
        if (ensamblados.Count == 0)
        {
            Console.Error.WriteLine("Usage: installutil [/KEY=value ...] assembly.dll");
            return 1;
        }
        foreach (string ruta in ensamblados)
        {
            var instaladores = new ArrayList();
            var estado = new Hashtable();
            try
            {
                foreach (Type t in Assembly.LoadFrom(Path.GetFullPath(ruta)).GetExportedTypes())
                {
                    var marca = (RunInstallerAttribute)Attribute.GetCustomAttribute(t, typeof(RunInstallerAttribute));
                    if (!t.IsSubclassOf(typeof(Installer)) || t.IsAbstract || marca == null || !marca.RunInstaller) continue;
                    var instalador = (Installer)Activator.CreateInstance(t);
                    instalador.Context = contexto;
                    instaladores.Add(instalador);
                    Console.WriteLine("Installing " + t.FullName);
                    instalador.Install(estado);
                }
                foreach (Installer i in instaladores) i.Commit(estado);
                Console.WriteLine("The install of " + ruta + " has completed.");
            }
            catch (Exception e)
            {
                Console.Error.WriteLine("The install of " + ruta + " failed: " + e);
                foreach (Installer i in instaladores) i.Rollback(estado);
                return 1;
            }
        }
        return 0;
    }
}
