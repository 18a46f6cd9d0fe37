/*
 * Holds construction events in timestamp order and answers queries over that order. Each add
 * re-sorts the whole list, and GetFirstEvent, GetLastEvent and GetLastEventBeforeTime rely on that
 * order, so any edit made directly to the public TimeEvents list must keep it. Range queries
 * include both ends and can filter by the active flag or by ObjectReference.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace DeepEx2.TimeEvents
{
    public class TimeLine
    {
        public string Name = " ";
        public string Tag = " ";
        public List<ConstructionTimeEvent> TimeEvents = new List<ConstructionTimeEvent>();

        private void SortListByDate()
        {
            // List.Sort is not stable, so events with equal timestamps may change places, and the
            // first-event lookup then picks one of them without a fixed rule.
            this.TimeEvents.Sort((x, y) => x.TimeStamp.CompareTo(y.TimeStamp)); 
        }

        public void AddEvent(ConstructionTimeEvent evnt)
        {
            this.TimeEvents.Add(evnt);
            SortListByDate();
        }

        public void AddEventsList(List<ConstructionTimeEvent> evnts)
        {
            // Adds the whole batch before a single sort, which costs less than calling AddEvent
            // for each item.
            this.TimeEvents.AddRange(evnts);
            SortListByDate();
        }

        public List<ConstructionTimeEvent> GetEventsBetweenTime(DateTime startTime, DateTime endTime, Boolean onlyActive)
        {
            List<ConstructionTimeEvent> eventList = new List<ConstructionTimeEvent>();
            foreach (ConstructionTimeEvent eff in this.TimeEvents)
            {
                // Inclusive at both ends; a start later than the end gives an empty list.
                if (startTime <= eff.TimeStamp && eff.TimeStamp <= endTime)
                {
                    if (onlyActive) {
                        if (eff.State.IsActive)
                        {
                            eventList.Add(eff);
                        }
                    }
                    else
                    {
                        eventList.Add(eff);
                    }
                }
            }

            return eventList;
        }

        /// <summary>
        /// Depends on sorted order: it stops at the first event later than endTime. With no event
        /// at or before endTime, it returns null.
        /// </summary>
        public ConstructionTimeEvent GetLastEventBeforeTime(DateTime endTime, Boolean onlyActive)
        {
            ConstructionTimeEvent lastEvnt = null;
            foreach (ConstructionTimeEvent eff in this.TimeEvents)
            {
                if (eff.TimeStamp <= endTime)
                {
                    // Inactive events are passed over while the scan continues, so an earlier
                    // active event remains the answer.
                    if (onlyActive)
                    {
                        if (eff.State.IsActive)
                        {
                            lastEvnt = eff;
                        }
                    }
                    else
                    {
                        lastEvnt = eff;
                    }
                }
                else
                {
                    // The last event before endTime, not eff, the first one after it.
                    return lastEvnt;
                }
            }

            return lastEvnt;
        }

        /// <summary>
        /// Matches ObjectReference, not Tag, by ordinal string equality; a null objectTag picks out
        /// the events that have no reference.
        /// </summary>
        public List<ConstructionTimeEvent> GetEventsByObject(DateTime startTime, DateTime endTime, String objectTag)
        {
            List<ConstructionTimeEvent> eventList = new List<ConstructionTimeEvent>();
            foreach (ConstructionTimeEvent eff in this.TimeEvents)
            {
                if (startTime <= eff.TimeStamp && eff.TimeStamp <= endTime)
                {
                    if (eff.ObjectReference == objectTag)
                    {
                        eventList.Add(eff);
                    }
                }
            }

            return eventList;
        }

        /// <summary>
        /// Takes the list as given, so the result is the latest event only when the list is in time
        /// order, as TimeEvents is.
        /// </summary>
        public static ConstructionTimeEvent GetLastEvent(List<ConstructionTimeEvent> eventList)
        {
            if (eventList.Count > 0)
            {
                return eventList[eventList.Count - 1];
            }
            else
            {
                return null;
            }
        }

        public ConstructionTimeEvent GetLastEvent()
        {
            return TimeLine.GetLastEvent(this.TimeEvents);
        }

        public static ConstructionTimeEvent GetFirstEvent(List<ConstructionTimeEvent> eventList)
        {
            if (eventList.Count > 0)
            {
                return eventList[0];
            }
            else
            {
                return null;
            }
        }

        public ConstructionTimeEvent GetFirstEvent()
        {
            return TimeLine.GetFirstEvent(this.TimeEvents);
        }

        public List<ConstructionTimeEvent> GetEventsByObjectList(DateTime startTime, DateTime endTime, List<String> objectTags)
        {
            List<ConstructionTimeEvent> eventList = new List<ConstructionTimeEvent>();
            foreach (ConstructionTimeEvent eff in this.TimeEvents)
            {
                if (startTime <= eff.TimeStamp && eff.TimeStamp <= endTime)
                {
                    // Uses List.Contains with default string equality, so a null entry in
                    // objectTags matches the events whose ObjectReference is null.
                    if (objectTags.Contains(eff.ObjectReference))
                    {
                        eventList.Add(eff);
                    }
                }
            }

            return eventList;
        }
    }
}
