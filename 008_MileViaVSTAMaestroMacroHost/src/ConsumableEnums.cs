/*
 * Declares the consumable categories, comparison outcomes, densities, well bottoms and well shapes
 * that the host registers.
 */
namespace MileVia.VSTA.MaestroMacroHost
{
    public enum enumConsumableCategory
    {
        MICRONIC_RACK,
        TUBES,
        DEEP_WELL,
        RESERVOIR,
        TIP_BOX,
        SBS_PLATE,
        WASH_STATION,
        LID,
        COLLECTION_PLATE,
        SPE_PLATE
    }

    public enum enumConsumableComparison
    {
        /// <summary>
        /// Values are implicit, so DIFFERENT_CONSUMABLE is 0 and is the default.
        /// </summary>
        DIFFERENT_CONSUMABLE,
        SAME_CONSUMABLE_ID,
        SAME_CONSUMABLE_NAME,
        SAME_CONSUMABLE_NAME_AND_ID,
        SAME_CONSUMABLE_DATA,
        SAME_CONSUMABLE_ID_AND_DATA,
        SAME_CONSUMABLE_NAME_AND_DATA,
        SAME_CONSUMABLE
    }

    public enum enumConsumableDensity
    {
        /// <summary>
        /// Values start at 0, so WELLS_96 is 1, not 96; the numeric value is not the well count.
        /// </summary>
        WELLS_1,
        WELLS_96,
        WELLS_384,
        WELLS_1536
    }

    public enum enumConsumableWellBottom
    {
        ANGLED_BOTTOM,
        SPHERICAL_BOTTOM,
        FLAT_BOTTOM,
        CONICAL_BOTTOM
    }

    public enum enumConsumableWellShape
    {
        CIRCLE_WELL,
        SQUARE_WELL
    }
}
