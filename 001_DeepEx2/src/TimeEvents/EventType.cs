/*
 * Integer codes from 0 to 9 for what an event records, from plain inactive and active states
 * through construction steps such as drilling, concreting and lining.
 */
namespace DeepEx2.TimeEvents
{
    public static class EventType
    {
        public const int INACTIVE = 0;
        public const int ACTIVE = 1;

        public const int DRILLED = 2;
        public const int REINFORCEMENT_INSTALLED = 3;
        public const int PRESTRESSED = 4;
        public const int CONCRETED = 5;
        public const int EXCAVATED = 6;
        public const int TEMPORARY_LINING = 7;
        public const int FINAL_LINING = 8;
        public const int RAIL_PLACED = 9;
    }
}
