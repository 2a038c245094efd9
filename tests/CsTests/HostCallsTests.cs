/*
 * Runs a test add-in against the host's object model in the same process. The host assembly is
 * referenced under the alias host because its namespace has the same name as the add-in side's, so
 * Host.Application is the host object and plain Application is the add-in base class. xUnit builds
 * a new test-class instance for every test, so each test gets its own host and an add-in loaded by
 * MacroRunner.Load. Each test then calls add-in members and checks the host, or sets host values
 * and reads them through the add-in.
 */
extern alias host;
using System;
using System.Collections.Generic;
using System.AddIn.Contract.Collections;
using Microsoft.VisualStudio.Tools.Applications.Contract;
using MileVia.VSTA.MaestroMacroHost;
using Xunit;
using Host = host::MileVia.VSTA.MaestroMacroHost;

namespace CsTests
{
    /// <summary>An add-in as 009's Maestro is one: the host creates it through the contracts.</summary>
    [EntryPoint(0)]
    public class TestAddIn : Application
    {
        /// <summary>
        /// Records the lifecycle hooks in the order the host calls them.
        /// </summary>
        public readonly List<string> Calls = new List<string>();
        public TestAddIn(IRemoteArgumentArrayContract initArgs) : base(initArgs) { }
        protected override string PrimaryCookie { get { return "TheApplication"; } }
        protected override void OnStartup() { Calls.Add("startup"); }
        protected override void FinishInitialization() { Calls.Add("finish"); }
        protected override void OnShutdown() { Calls.Add("shutdown"); }
        /// <summary>
        /// MacroParameterInputs is read from the host and written back to it as a global, so one
        /// macro call crosses in both directions.
        /// </summary>
        public void CopyInputsToGlobal() { SetGlobalVariableValue("g_Inputs", MacroParameterInputs); }
    }

    /// <summary>The 008 side of the host: the proxies reach the host stand-in's object model.</summary>
    public class HostCallsTests
    {
        private readonly Host.Application host = new Host.Application();
        private readonly TestAddIn addIn;

        public HostCallsTests()
        {
            addIn = (TestAddIn)Host.MacroRunner.Load(host, typeof(TestAddIn).Assembly);
        }

        [Fact]
        public void AddInStartsRunsMacrosByNameAndShutsDown()
        {
            host.MacroParameterInputs = "96,A1";
            Host.MacroRunner.Run(addIn, "CopyInputsToGlobal");
            Assert.Equal("96,A1", host.GetGlobalVariableValue("g_Inputs"));
            Assert.Throws<MissingMethodException>(() => Host.MacroRunner.Run(addIn, "NoSuchMacro"));
            ((IEntryPointContract)addIn).OnShutdown();
            // startup and finish come from Load, and shutdown comes from the explicit call above.
            Assert.Equal(new[] { "startup", "finish", "shutdown" }, addIn.Calls);
        }

        [Fact]
        public void VariablesPropertiesAndErrorsReachTheHost()
        {
            addIn.SetGlobalVariableValue("g_Count", (short)3);
            addIn.SetLocalVariableValue("l_Text", "abc");
            host.SetParameterVariableValue("p_DeckID", "B2");
            // The short 3 comes back as a short, not widened to another numeric type.
            Assert.Equal((short)3, host.GetGlobalVariableValue("g_Count"));
            Assert.Equal("abc", addIn.GetLocalVariableValue("l_Text"));
            Assert.Equal("B2", addIn.GetParameterVariableValue("p_DeckID"));
            Assert.Null(addIn.GetGlobalVariableValue("g_Unknown"));
            Assert.Equal("True", addIn.QueryMaestroProperty("SimulationMode", ""));
            addIn.AlarmManagerMode = Application.eAlarmManagerMode.ePopup;
            // The add-in's eAlarmManagerMode and the host's are distinct types, and the host must
            // end up holding its own ePopup.
            Assert.Equal(Host.Application.eAlarmManagerMode.ePopup, host.AlarmManagerMode);
            Assert.NotEqual(IntPtr.Zero, addIn.HostWindow.Handle);
            addIn.RaiseErrorFromVSTA(-9998, "Test", "not found");
            Assert.Equal("-9998 Test: not found", Assert.Single(host.Errors).ToString());
        }

        [Fact]
        public void DeckMaterialGoesThroughTheProxyConsumable()
        {
            clsConsumable plate = addIn.NewConsumable();
            // NewConsumable gives the add-in's own clsConsumable rather than the host's type. The
            // values set on it still reach the host's consumable, as the check on placed shows.
            Assert.Equal(typeof(clsConsumable), plate.GetType());
            plate.ConsumableName = "Plate96";
            plate.Rows = 8;
            plate.NotchUR = true;
            plate.Color = "Red";
            addIn.AddDeckMaterialToNamedLayout("A1", ref plate, "SamplePlate", "Main");
            addIn.AddDeckMaterialToNamedLayout("A2", ref plate, "Stack", "Main", "info", 3);
            Assert.Equal("Plate96", addIn.GetDeckVarIDAtLocation("A1", "Main"));
            Assert.Equal(3, addIn.GetStackedConsumablesAtLocation("A2"));
            var placed = host.DeckPosition("A1", "Main").Material.Consumable;
            Assert.Equal((8, true, "Red"), (placed.Rows, placed.NotchUR, placed.Color));
            addIn.RemoveDeckMaterial("A1", "Main");
            // After removal the ID is an empty string, not null.
            Assert.Equal("", addIn.GetDeckVarIDAtLocation("A1", "Main"));
        }

        [Fact]
        public void TaughtPositionsComeBackByReference()
        {
            double x = 0, y = 0, z = 0;
            Assert.True(addIn.GetTaughtPosition("B1", "MainArray", ref x, ref y, ref z));
            Assert.Equal((250.5, 50.25, -20.0), (x, y, z));
            x = -1;
            Assert.False(addIn.GetTaughtPosition("Z9", "MainArray", ref x, ref y, ref z));
            // A failed lookup returns false, and x keeps the -1 it held before the call.
            Assert.Equal(-1, x);
        }
    }
}
