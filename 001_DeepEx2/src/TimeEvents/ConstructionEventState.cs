/*
 * Per-event flags and a transform; timeline queries can filter on IsActive.
 */
using DeepExLink;
using System;

namespace DeepEx2.TimeEvents
{
    public class ConstructionEventState
    {
        public Boolean IsEnabled;
        public Boolean IsActive;
        public TransformDx Transform = new TransformDx();
    }
}
