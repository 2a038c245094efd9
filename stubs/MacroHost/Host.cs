// STAND-IN (part of stubs/MacroHost): the host object model that macro add-ins reach through 008's
// proxies. The real host drives a robot; this one moves nothing. It keeps the variables, named deck
// layouts, recorded errors and a window, and answers settings from MaestroMacroHost.exe.config.
// Type and member names are the ones the proxies look up by reflection.
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;
using MileVia.Maestro.DeckLocatorParam;

namespace MileVia.VSTA.MaestroMacroHost
{
    /// <summary>The host's consumable record: the shared consumables class.</summary>
    public class clsConsumable : MileVia.Shared.Consumables.clsConsumable
    {
    }

    /// <summary>The host's main window, owner of the macros' dialogs.</summary>
    public class WindowWrapper : IWin32Window
    {
        private readonly Form window;
        public WindowWrapper(Form window) { this.window = window; }
        public IntPtr Handle { get { return window.Handle; } }
    }

    /// <summary>An error a macro raised.</summary>
    public class RaisedError
    {
        public int Number;
        public string Source, Description;
        public override string ToString() { return Number + " " + Source + ": " + Description; }
    }

    public class Application
    {
        public enum eAlarmManagerMode
        {
            eEmbedded,
            ePopup,
        }

        // read when the host starts: under Mono, after the SMS alert macro (System.Web, a web request) the
        // program's appSettings read empty
        private static readonly System.Collections.Specialized.NameValueCollection Settings;
        static Application() { Settings = new System.Collections.Specialized.NameValueCollection(ConfigurationManager.AppSettings); }

        private Form window;
        private readonly Dictionary<string, Dictionary<string, DeckLocatorVariable>> layouts =
            new Dictionary<string, Dictionary<string, DeckLocatorVariable>>(StringComparer.OrdinalIgnoreCase);

        public VariablesPool Globals { get; } = new VariablesPool("Global");
        public VariablesPool Locals { get; } = new VariablesPool("Local");
        public VariablesPool Parameters { get; } = new VariablesPool("Parameter");
        public List<RaisedError> Errors { get; } = new List<RaisedError>();

        public string MacroParameterInputs { get; set; } = "";
        public string CurrentApplicationName { get; set; } = "";
        public eAlarmManagerMode AlarmManagerMode { get; set; }
        public WindowWrapper HostWindow { get { return new WindowWrapper(window ?? (window = new Form { Text = "MaestroMacroHost", ShowInTaskbar = false })); } }

        public string QueryMaestroProperty(string Property, string ApplicationName)
        {
            return Settings[Property] ?? "";
        }

        public object GetGlobalVariableValue(string VariableName) { return Globals.GetValue(VariableName); }
        public void SetGlobalVariableValue(string VariableName, object Value) { Globals.SetValue(VariableName, Value); }
        public object GetLocalVariableValue(string VariableName) { return Locals.GetValue(VariableName); }
        public void SetLocalVariableValue(string VariableName, object Value) { Locals.SetValue(VariableName, Value); }
        public object GetParameterVariableValue(string VariableName) { return Parameters.GetValue(VariableName); }
        public void SetParameterVariableValue(string VariableName, object Value) { Parameters.SetValue(VariableName, Value); }

        public void RaiseErrorFromVSTA(int ErrorNumber, string source, string Description)
        {
            Errors.Add(new RaisedError { Number = ErrorNumber, Source = source, Description = Description });
        }

        // ---------- deck layouts ----------

        /// <summary>The deck-locator variable of a position of a layout; made (empty) on first use and kept in the global pool.</summary>
        public DeckLocatorVariable DeckPosition(string location, string layoutName)
        {
            Dictionary<string, DeckLocatorVariable> layout;
            if (!layouts.TryGetValue(layoutName, out layout)) layouts[layoutName] = layout = new Dictionary<string, DeckLocatorVariable>(StringComparer.OrdinalIgnoreCase);
            DeckLocatorVariable position;
            if (!layout.TryGetValue(location, out position))
            {
                layout[location] = position = new DeckLocatorVariable { ID = layoutName + ":" + location, Designation = layoutName + " " + location, LocatorDesignation = location };
                Globals.Add(position);
            }
            return position;
        }

        public IEnumerable<KeyValuePair<string, Dictionary<string, DeckLocatorVariable>>> Layouts { get { return layouts; } }

        public clsConsumable NewConsumable() { return new clsConsumable(); }

        public void AddDeckMaterialToNamedLayout(string vsLocTag, ref clsConsumable roConsOrAcc, string vsMaterialDesignation, string vsLayoutName)
        {
            AddDeckMaterialToNamedLayout(vsLocTag, ref roConsOrAcc, vsMaterialDesignation, vsLayoutName, "", 1);
        }

        public void AddDeckMaterialToNamedLayout(string vsLocTag, ref clsConsumable roConsOrAcc, string vsMaterialDesignation, string vsLayoutName, string MaterialInformation, int intNumberOfStackedConsumables)
        {
            var consumable = new MileVia.Shared.Consumables.clsConsumable();
            MileVia.Shared.Consumables.clsConsumable source = roConsOrAcc;
            consumable.Copy(ref source);
            DeckLocatorVariable position = DeckPosition(vsLocTag, vsLayoutName);
            position.Material = new DeckLocatorMaterial { Consumable = consumable, Designation = vsMaterialDesignation, MaterialInformation = MaterialInformation };
            position.NumberOfStackedConsumables = intNumberOfStackedConsumables;
        }

        public void RemoveDeckMaterial(string locationTag, string layoutName)
        {
            DeckLocatorVariable position = DeckPosition(locationTag, layoutName);
            position.Material = null;
            position.NumberOfStackedConsumables = 0;
        }

        /// <summary>The name of the consumable at the position ("" when it is empty).</summary>
        public string GetDeckVarIDAtLocation(string deckLoc, string layoutName)
        {
            return DeckLocatorVariable.ConsumableNameOf(DeckPosition(deckLoc, layoutName).Material);
        }

        public int GetStackedConsumablesAtLocation(string vsLocTag)
        {
            return DeckPosition(vsLocTag, Settings["CurrentLayout"] ?? "Main").NumberOfStackedConsumables;
        }

        public bool GetTaughtPosition(string DeckLocation, string TaughtDevice, ref double X, ref double Y, ref double Z)
        {
            string taught = Settings["TaughtPosition." + TaughtDevice + "." + DeckLocation];
            if (string.IsNullOrEmpty(taught)) return false;
            double[] xyz = taught.Split(',').Select(v => double.Parse(v, CultureInfo.InvariantCulture)).ToArray();
            X = xyz[0];
            Y = xyz[1];
            Z = xyz[2];
            return true;
        }
    }
}
