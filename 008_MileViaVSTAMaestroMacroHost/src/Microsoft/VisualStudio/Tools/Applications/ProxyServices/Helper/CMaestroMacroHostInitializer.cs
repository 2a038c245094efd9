/*
 * Fills a TypeInfrastructureManager with a two-way mapping between canonical names and the host's
 * types. Each of 18 types gets a name-to-type entry and a type-to-name entry. A canonical name is
 * "MaestroMacroHost, " followed by the type's full name, with '+' joining nested types to
 * Application. The 8 enums map by name to a NonProxiableType<T> wrapper but by type to the enum
 * itself, while the 10 classes map to themselves both ways. GetMap builds a fresh manager and
 * fills it; AddTypesToMap fills one the caller supplies.
 */
namespace Microsoft.VisualStudio.Tools.Applications.ProxyServices.Helper
{
    using MileVia.VSTA.MaestroMacroHost;
    using System;
    using System.ComponentModel;
    using System.Diagnostics.CodeAnalysis;

    /// <summary>
    /// Static-only helper that keeps no state of its own. Both members work on a manager that is
    /// passed in or newly created.
    /// </summary>
    [EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
    public sealed class CMaestroMacroHostInitializer
    {
        /// <summary>
        /// Adds every pair to the given manager and returns that same instance, so calls can be
        /// chained. The name-to-type map is reached through a cast to ReversibleMap&lt;string,
        /// Type&gt;, which throws InvalidCastException if the manager holds another map type.
        /// Calling it twice on one manager adds every key a second time.
        /// </summary>
        public static TypeInfrastructureManager AddTypesToMap(TypeInfrastructureManager typeInfrastructureManager)
        {
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.WindowWrapper", typeof(WindowWrapper));
            // Each name-to-type entry is paired with a type-to-name entry that uses the same
            // string, so a lookup from either side returns the other.
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(WindowWrapper), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.WindowWrapper");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumAccessoryType", typeof(NonProxiableType<enumAccessoryType>));
            // For an enum, the forward entry above points to NonProxiableType<enumAccessoryType>,
            // while this reverse entry is keyed on enumAccessoryType itself. The two maps are
            // therefore not mirror images for enums.
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(enumAccessoryType), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumAccessoryType");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.clsAccessory", typeof(clsAccessory));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(clsAccessory), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.clsAccessory");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CLogServer", typeof(CLogServer));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(CLogServer), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CLogServer");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CThreadToPoolsManager", typeof(CThreadToPoolsManager));
            // After the comma, these names match the full names that the RemoteType setters of
            // CThreadToPoolsManager, CVariablesPoolProxy and Collection walk up to.
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(CThreadToPoolsManager), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CThreadToPoolsManager");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CVariablesPoolProxy", typeof(CVariablesPoolProxy));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(CVariablesPoolProxy), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CVariablesPoolProxy");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CThreadToPoolsMapping", typeof(CThreadToPoolsMapping));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(CThreadToPoolsMapping), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CThreadToPoolsMapping");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.Collection", typeof(Collection));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(Collection), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.Collection");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableDensity", typeof(NonProxiableType<enumConsumableDensity>));
            // The five consumable enums follow the same wrapper pattern: the wrapped type by name,
            // the bare enum by type.
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(enumConsumableDensity), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableDensity");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableWellShape", typeof(NonProxiableType<enumConsumableWellShape>));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(enumConsumableWellShape), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableWellShape");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableCategory", typeof(NonProxiableType<enumConsumableCategory>));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(enumConsumableCategory), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableCategory");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableWellBottom", typeof(NonProxiableType<enumConsumableWellBottom>));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(enumConsumableWellBottom), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableWellBottom");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableComparison", typeof(NonProxiableType<enumConsumableComparison>));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(enumConsumableComparison), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.enumConsumableComparison");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.clsConsumable", typeof(clsConsumable));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(clsConsumable), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.clsConsumable");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CVariable", typeof(CVariable));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(CVariable), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.CVariable");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.Application", typeof(Application));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(Application), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.Application");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.Application+eAlarmManagerMode", typeof(NonProxiableType<Application.eAlarmManagerMode>));
            // Nested types use '+' between the outer and inner name, as in reflection's FullName.
            // The key for eAlarmManagerMode is therefore Application+eAlarmManagerMode, not a
            // dotted form.
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(Application.eAlarmManagerMode), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.Application+eAlarmManagerMode");
            ((ReversibleMap<string, Type>) typeInfrastructureManager.CanonicalNameToTypeMap).Add("MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.Application+ePoolTypes", typeof(NonProxiableType<Application.ePoolTypes>));
            typeInfrastructureManager.TypeToCanonicalNameMap.Add(typeof(Application.ePoolTypes), "MaestroMacroHost, MileVia.VSTA.MaestroMacroHost.Application+ePoolTypes");
            // Returns the same instance it was given. GetMap already holds that reference and
            // ignores the return value.
            return typeInfrastructureManager;
        }

        internal static TypeInfrastructureManager GetMap()
        {
            // A new manager is created on each call, so each GetMap result is independent of the
            // others.
            TypeInfrastructureManager typeInfrastructureManager = new TypeInfrastructureManager();
            AddTypesToMap(typeInfrastructureManager);
            return typeInfrastructureManager;
        }
    }
}
