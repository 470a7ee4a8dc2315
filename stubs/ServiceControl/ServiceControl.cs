// Stand-in for the Windows service control manager, which these machines lack: it loads a service
// program, hands Mono's ServiceBase.Run a callback that starts the program's services, and maps
// signals to the service control requests (SIGTERM stop, SIGUSR1 pause, SIGUSR2 continue,
// SIGINT shutdown).
// Use: mono ServiceControl.exe PROGRAM.exe [start arguments]
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.ServiceProcess;
using Mono.Unix;
using Mono.Unix.Native;

static class ServiceControl
{
    private static string[] p_asArgumentos;

    static int Main(string[] args)
    {
        string sPrograma = Path.GetFullPath(args[0]);
        if (AppDomain.CurrentDomain.IsDefaultAppDomain())
        {
            // The service runs in a domain of its own, with its program's folder and settings.
            AppDomainSetup oDominio = new AppDomainSetup { ApplicationBase = Path.GetDirectoryName(sPrograma), ConfigurationFile = sPrograma + ".config" };
            return AppDomain.CreateDomain(Path.GetFileName(sPrograma), null, oDominio).ExecuteAssembly(typeof(ServiceControl).Assembly.Location, args);
        }
        Assembly oPrograma = Assembly.LoadFrom(sPrograma);
        p_asArgumentos = args.Skip(1).ToArray();

        FieldInfo oRunService = typeof(ServiceBase).GetField("RunService", BindingFlags.NonPublic | BindingFlags.Static);
        oRunService.SetValue(null, Delegate.CreateDelegate(oRunService.FieldType, typeof(ServiceControl).GetMethod("Executar", BindingFlags.NonPublic | BindingFlags.Static)));

        MethodInfo oMain = oPrograma.EntryPoint;
        oMain.Invoke(null, oMain.GetParameters().Length == 0 ? null : new object[] { new string[0] });
        return 0;
    }

    private static void Executar(ServiceBase[] v_aoServicos)
    {
        UnixSignal[] aoSinais = {
            new UnixSignal(Signum.SIGTERM), new UnixSignal(Signum.SIGUSR1),
            new UnixSignal(Signum.SIGUSR2), new UnixSignal(Signum.SIGINT)
        };

        Chamar(v_aoServicos, "OnStart", new object[] { p_asArgumentos });
        Console.WriteLine("Service started: " + string.Join(", ", v_aoServicos.Select(s => s.ServiceName)));

        while (true)
        {
            int iSinal = UnixSignal.WaitAny(aoSinais);
            switch (aoSinais[iSinal].Signum)
            {
                case Signum.SIGTERM:
                    Chamar(v_aoServicos, "OnStop");
                    Environment.Exit(0);
                    break;
                case Signum.SIGUSR1:
                    Chamar(v_aoServicos, "OnPause");
                    break;
                case Signum.SIGUSR2:
                    Chamar(v_aoServicos, "OnContinue");
                    break;
                case Signum.SIGINT:
                    Chamar(v_aoServicos, "OnShutdown");
                    Environment.Exit(0);
                    break;
            }
        }
    }

    private static void Chamar(ServiceBase[] v_aoServicos, string v_sMetodo, object[] v_aoArgumentos = null)
    {
        foreach (ServiceBase oServico in v_aoServicos)
        {
            typeof(ServiceBase).GetMethod(v_sMetodo, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(oServico, v_aoArgumentos);
            Console.WriteLine(v_sMetodo + ": " + oServico.ServiceName);
        }
    }
}
