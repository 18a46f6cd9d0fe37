using DeepExLink;
using System;

namespace DeepEx2.TimeEvents
{
    /// <summary>
    /// A single dated entry on a TimeLine. Tag names the object, and ObjectReference is matched by
    /// GetEventsByObject.
    /// </summary>
    public class ConstructionTimeEvent
    {

        public string Tag;
        public int ObjectType;
        public string ObjectReference; // Could be an editable segment in the model, e.g. a wall segment

        public DateTime TimeStamp;

        public string Description;

        public int EventType; // Could be user defined
        public int Phase; // Demarcate different division phases in a tunnel model

        public ConstructionEventState State = new ConstructionEventState();
        public bool UseStateTransform = false;

    }
}
