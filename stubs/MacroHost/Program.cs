// STAND-IN: a plain replacement of the instrument host program that loads macro add-ins (the host
// itself, which drives the robot, is not in this repository and is not rebuilt; this one moves nothing).
// It loads an add-in assembly, creates its [EntryPoint] class through the VSTA contracts (the init
// argument's service provider gives the host-item provider, which hands out the host object
// "MileVia.VSTA.MaestroMacroHost.Application"), calls Initialize, InitializeDataBindings and
// FinishInitialization, then the macros named on the command line (parameterless public Subs), then
// OnShutdown, and prints the variables, deck layouts and errors the run left.
// Usage: MaestroMacroHost.exe ADDIN.dll [--input FILE] [--set SCOPE:NAME=VALUE ...] MACRO ...
//   Inputs and variables apply in the order given: those after a macro apply to the macros after them.
//   Input file lines: "global|local|parameter NAME = VALUE", "inputs = TEXT" (MacroParameterInputs),
//   "application = NAME" (CurrentApplicationName), "layout LAYOUT LOCATION = CONSUMABLE [STACK]".
//   A VALUE may carry a type: short:5, int:5, double:1.5, bool:true (otherwise it is text).
//   Settings (MaestroMacroHost.exe.config): SimulationMode, CurrentLayout, TaughtPosition.DEVICE.LOCATION.
using System;
using System.AddIn.Contract;
using System.AddIn.Contract.Collections;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using Microsoft.VisualStudio.Tools.Applications;
using Microsoft.VisualStudio.Tools.Applications.Contract;

namespace MileVia.VSTA.MaestroMacroHost
{
    public static class MacroRunner
    {
        [STAThread]
        public static int Main(string[] args)
        {
            if (args.Length == 0)
            {
                Console.Error.WriteLine("usage: MaestroMacroHost.exe ADDIN.dll [--input FILE] [--set SCOPE:NAME=VALUE ...] MACRO ...");
                return 2;
            }
            var host = new Application();
            IEntryPointContract addIn = Load(host, Assembly.LoadFrom(args[0]));
            int failed = 0;
            for (int i = 1; i < args.Length; i++)
            {
                if (args[i] == "--input") { foreach (string line in File.ReadAllLines(args[++i])) Apply(host, line); continue; }
                // only the scope's colon separates: a typed value keeps its own
                if (args[i] == "--set") { int colon = args[++i].IndexOf(':'); Apply(host, colon < 0 ? args[i] : args[i].Remove(colon, 1).Insert(colon, " ")); continue; }
                string macro = args[i];
                Console.WriteLine("run " + macro);
                try { Run(addIn, macro); }
                catch (Exception e)
                {
                    failed++;
                    Console.WriteLine("  failed: " + (e is TargetInvocationException ? e.InnerException : e));
                }
            }
            addIn.OnShutdown();
            Print(host);
            return failed == 0 ? 0 : 1;
        }

        /// <summary>Creates the add-in's [EntryPoint] class through the contracts and starts it.</summary>
        public static IEntryPointContract Load(Application host, Assembly addIn)
        {
            // the automation servers of the host's machine that macros create by ProgID: the Excel stand-in
            AppDomain.CurrentDomain.Load(typeof(ExcelStandIn.Application).Assembly.GetName());
            Type entry = addIn.GetTypes().First(t => t.GetCustomAttributes(typeof(EntryPointAttribute), false).Length > 0);
            var services = new HostServices(host);
            var instance = (IEntryPointContract)Activator.CreateInstance(entry, BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic,
                null, new object[] { new InitArguments(services) }, CultureInfo.InvariantCulture);
            instance.Initialize();
            instance.InitializeDataBindings();
            instance.FinishInitialization();
            return instance;
        }

        /// <summary>Calls a macro: a parameterless public Sub of the entry class, by name.</summary>
        public static void Run(IEntryPointContract addIn, string macro)
        {
            MethodInfo m = addIn.GetType().GetMethod(macro, BindingFlags.Instance | BindingFlags.Public, null, Type.EmptyTypes, null);
            if (m == null) throw new MissingMethodException(addIn.GetType().FullName, macro);
            m.Invoke(addIn, null);
        }

        private static void Apply(Application host, string line)
        {
            line = line.Trim();
            if (line.Length == 0 || line.StartsWith("#")) return;
            int eq = line.IndexOf('=');
            string[] left = line.Substring(0, eq).Trim().Split((char[])null, StringSplitOptions.RemoveEmptyEntries);
            string value = line.Substring(eq + 1).Trim();
            switch (left[0].ToLowerInvariant())
            {
                case "global": host.SetGlobalVariableValue(left[1], Typed(value)); break;
                case "local": host.SetLocalVariableValue(left[1], Typed(value)); break;
                case "parameter": host.SetParameterVariableValue(left[1], Typed(value)); break;
                case "inputs": host.MacroParameterInputs = value; break;
                case "application": host.CurrentApplicationName = value; break;
                case "layout":
                    int stack = 1, space = value.LastIndexOf(' ');
                    if (space > 0 && int.TryParse(value.Substring(space + 1), out stack)) value = value.Substring(0, space).Trim(); else stack = 1;
                    var consumable = new clsConsumable { ConsumableName = value };
                    host.AddDeckMaterialToNamedLayout(left[2], ref consumable, value, left[1], "", stack);
                    break;
                default: throw new FormatException("Unknown input line: " + line);
            }
        }

        private static object Typed(string value)
        {
            int colon = value.IndexOf(':');
            string kind = colon > 0 ? value.Substring(0, colon) : "", text = colon > 0 ? value.Substring(colon + 1) : value;
            switch (kind)
            {
                case "short": return short.Parse(text, CultureInfo.InvariantCulture);
                case "int": return int.Parse(text, CultureInfo.InvariantCulture);
                case "double": return double.Parse(text, CultureInfo.InvariantCulture);
                case "bool": return bool.Parse(text);
                default: return value;
            }
        }

        private static void Print(Application host)
        {
            foreach (var pool in new[] { host.Globals, host.Locals, host.Parameters })
                foreach (var v in pool.GetAllVariables().OfType<HostVariable>().Where(v => !(v is DeckLocatorVariable)).OrderBy(v => v.Designation, StringComparer.Ordinal))
                    Console.WriteLine(pool.Designation.ToLowerInvariant() + " " + v.Designation + " = " + Show(v.Value));
            foreach (var layout in host.Layouts)
                foreach (var position in layout.Value.Where(p => p.Value.Material != null))
                    Console.WriteLine("layout " + layout.Key + " " + position.Key + " = " + position.Value.ValueImage);
            Console.WriteLine("alarm manager mode = " + host.AlarmManagerMode);
            foreach (var e in host.Errors) Console.WriteLine("error " + e);
        }

        private static string Show(object value)
        {
            return value == null ? "(nothing)" : Convert.ToString(value, CultureInfo.InvariantCulture) + " (" + value.GetType().Name + ")";
        }
    }

    /// <summary>The add-in's init arguments: item 0 carries the host's service provider.</summary>
    internal sealed class InitArguments : HostContract, IRemoteArgumentArrayContract
    {
        private readonly IContract services;
        public InitArguments(IContract services) { this.services = services; }
        public RemoteArgument GetItem(int index) { return new RemoteArgument(services); }
    }

    /// <summary>Service provider and host-item provider: hands out the host object.</summary>
    internal sealed class HostServices : HostContract, IServiceProviderContract, IHostItemProviderContract
    {
        private readonly Application host;
        public HostServices(Application host) { this.host = host; }

        public IContract QueryService(string serviceIdentifier, string serviceType) { return this; }

        public IContract GetHostObject(string primaryType, string primaryCookie)
        {
            if (primaryType != typeof(Application).FullName) throw new ArgumentException("No host item " + primaryType);
            var map = new TypeInfrastructureManager();
            return new RemoteObjectAdapter(typeof(Application), host, map);
        }
    }

    internal abstract class HostContract : IContract
    {
        public int AcquireLifetimeToken() { return 0; }
        public int GetRemoteHashCode() { return GetHashCode(); }
        public IContract QueryContract(string contractIdentifier) { return this; }
        public bool RemoteEquals(IContract contract) { return ReferenceEquals(contract, this); }
        public string RemoteToString() { return ToString(); }
        public void RevokeLifetimeToken(int token) { }
    }
}
