/*
 * Integer codes for the kinds of object a timeline event concerns, with model items at 0 to 6 and
 * generic display kinds at 20 and 50, plus the interface through which an object gives its tag and
 * code.
 */
using System;

namespace DeepEx2.TimeEvents
{
    public static class ObjectType
    {
        // DeepEx Object Types
        public const int WALL = 0;
        public const int SUPPORT = 1;
        public const int WALE = 2;
        public const int STRUT = 3;
        public const int ANCHOR = 4;
        public const int WALLSEGMENT = 5;
        public const int WALLITEM = 6;

        // Generic Display objects types
        public const int DISPLACEMENT_GENERIC = 20;
        public const int TUNNEL_ITEM_EVENT = 50;
    }

    public interface TimeEvent
    {
        string GetTag();
        int GetObjectType();
    }
}
