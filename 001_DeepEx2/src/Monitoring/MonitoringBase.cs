/*
 * Abstract base for monitored items that holds a tag and a transform, and reports itself through
 * TimeEvent as a generic displacement object.
 */
using DeepEx2.TimeEvents;
using DeepExLink;

namespace DeepEx2.Monitoring
{
    abstract class MonitoringBase : TimeEvent
    {
        public string Tag = " ";

        public TransformDx Transform;

        public string GetTag()
        {
            return this.Tag;
        }

        int TimeEvent.GetObjectType()
        {
            return ObjectType.DISPLACEMENT_GENERIC;
        }
    }
}
