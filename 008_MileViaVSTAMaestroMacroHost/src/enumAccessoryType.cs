/*
 * Lists accessory kinds with explicit codes from 1 to 17, leaving gaps. No member is 0, so
 * default(enumAccessoryType) names no accessory.
 */
namespace MileVia.VSTA.MaestroMacroHost
{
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
        POSPRESSURE_HVH_PARKING_STATION = 17
    }
}
