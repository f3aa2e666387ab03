/*
 * Lists the kinds of reference-code table a caller can request through
 * ICrestRemoteClient.GetLookupCodes, one member per table.
 */
namespace CREST.API.Code
{
    public enum CrestLookupCodes
    {
        /// <summary>
        /// Zero value, naming no table; an unset CrestLookupCodes holds this.
        /// </summary>
        None,

        Adipose,

        BodyConditions,

        CatchConditions,

        Charts,

        CollectionMethods,

        DataTypes,

        EffortGear,

        Fisheries,

        FishingConditions,

        FishingMethods,

        FishSizes,

        FleshColours,

        FSCMAStatuses,

        Gear,

        GearUnits,

        GillConditions,

        Maturities,

        MeasurementUnits,

        Party,

        Projects,

        Programs,

        Purposes,

        PurposeTypes,

        Seasons,

        Openings,

        Sex,

        Shifts,

        Sites,

        Species,

        /// <summary>
        /// Of the service's lookup calls, only the standard-area one also takes getMgmtArea.
        /// </summary>
        StandardAreas,

        Stocks,

        TagMethods,

        TimeBlocks,

        TimeUnits,

        WaterClarity,

        WaterConditions,

        WeatherConditions,
    }
}
