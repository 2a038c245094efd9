// STAND-IN: types of the instrument host's own libraries that the project's files name; the libraries
// are not in this repository. Only what the files use: the macro interfaces' accessory enum and pool
// proxy interface (008), the deck location types (009 frmDeckLayout), and the namespaces that 001's
// using lines name without using anything from them.
namespace MileVia.Maestro.MacroInterfaces
{
    /// <summary>The same values as 008's and 003's enumAccessoryType.</summary>
    public enum enumAccessoryType
    {
        PARKING_STATION = 1,
        RESERVOIR = 2,
        TIP_WASH = 3,
        TEMPATURE_LOCATOR = 4,
        ULTRASONIC_WASH = 5,
        TIPBOX_96 = 6,
        TIPBOX_384 = 7,
        PRESS_STATION = 11,
        TIP_WASTE_CHUTE = 12,
        POSPRESSURE_PARKING_STATION = 13,
        LOWPROFILE_TIP_WASTE_CHUTE = 14,
        POSPRESSURE_HVH_PARKING_STATION = 17,
    }

    public interface IVariablesPoolProxy
    {
    }
}

namespace MileVia.Integrator.Consumables.Common
{
    /// <summary>Deck location types, numbered as 009's own Maestro.eLocationType.</summary>
    public enum eLocationType
    {
        lt_Unused = 0,
        lt_Plate_Locator = 1,
        lt_Recessed_Position = 2,
        lt_CPAC_Plate_Insert_96 = 3,
        lt_CPAC_Plate_Insert_384 = 4,
        lt_CPAC_Reservoir_Insert = 5,
        lt_CPAC_Deepwell_Insert = 6,
        lt_CPAC_No_Insert = 7,
        lt_Magnet = 8,
        lt_MagnetWithSpacer = 9,
        lt_Shaker_Insert_96 = 10,
        lt_Shaker_Insert_384 = 11,
        lt_Shaker_No_Insert = 12,
        lt_Tips_Waste_Chute = 13,
    }
}

namespace MaestroWellPlateMaster { internal static class NamespaceOnly { } }

namespace NetIFace { internal static class NamespaceOnly { } }

namespace MaestroMacroHost { internal static class NamespaceOnly { } }
