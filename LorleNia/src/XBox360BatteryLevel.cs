/*
 * Names four battery charge levels, 0 for empty through 3 for full.
 */
namespace LorleNia
{
    public enum XBox360BatteryLevel
    {
        BATTERY_LEVEL_EMPTY = 0,
        BATTERY_LEVEL_LOW = 1,
        BATTERY_LEVEL_MEDIUM = 2,
        BATTERY_LEVEL_FULL = 3,
        // Spellings CalmeTia uses
        XBox360BatteryLevel_Empty = BATTERY_LEVEL_EMPTY,
        XBox360BatteryLevel_Low = BATTERY_LEVEL_LOW,
        XBox360BatteryLevel_Medium = BATTERY_LEVEL_MEDIUM,
        XBox360BatteryLevel_Full = BATTERY_LEVEL_FULL
    }
}
