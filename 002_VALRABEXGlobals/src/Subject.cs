using System;
using System.Collections;
using System.Linq;
using VALRABEX.Globals.TimeAndActionCalendar;

namespace VALRABEX.Globals
{
    /// <summary>
    /// Observer hub: UpdateClient calls Update on every registered observer, in registration order.
    /// </summary>
    public class Subject
    {
        private event NotifyHandler NotifyEvent;
        private delegate void NotifyHandler();
        // Define an array list for storing observers.
        private ArrayList arrObs = new ArrayList();

        public Subject()
        {
            // Notify is bound once here, so raising the event always reaches the observer loop.
            NotifyEvent += new NotifyHandler(Notify);
        }
        //A local method relays calls from the event to the observers:
        public void UpdateClient()
        {
            OnNotify();
        }
        private void OnNotify()
        {
            if (NotifyEvent != null)
            {
                // Raises the event NotifyEvent
                NotifyEvent();
            }
        }
        // When a method becomes the target of an event, its signature 
        // must match that of the delegate signature. (No return type)
        private void Notify()
        {
            // Updates the observer's values
            for (Int32 i = 0; i < arrObs.Count; i++)
            {
                // The list holds only Observer instances, because RegisterClient is the only place
                // that adds to it.
                Observer o = (Observer)arrObs[i];
                o.Update();
            }
        }
        // Register a new observer, called by each observer.
        public void RegisterClient(Observer obs)
        {
            // Nothing prevents duplicates; an observer registered twice is updated twice.
            arrObs.Add(obs);
        }
    }

}
