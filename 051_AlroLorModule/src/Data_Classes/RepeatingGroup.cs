/*
 * Groups appointment events with the recurrence model they follow and a master appointment built
 * from that model. The setters are private, so the model changes only through SetModel or
 * UpdateModel.
 */
using System;
using System.Collections.Generic;
using AlroLor.Module.Models;

namespace AlroLor.Module.Data_Classes
{
    public class RepeatingGroup
    {
        public RepeatAppointmentModel Master { get; private set; }
        public RecurrenceModel RecurrenceModel { get; private set; }
        public List<AppointmentModel> Events { get; private set; }

        public RepeatingGroup(RecurrenceModel recurrenceModel)
        {
            SetModel(recurrenceModel);
            Events = recurrenceModel.GetEvents();
        }

        /// <summary>
        /// Leaves RecurrenceModel and Master null, so a later SetModel is accepted and replaces
        /// Events with the model's own events.
        /// </summary>
        public RepeatingGroup(List<AppointmentModel> events)
        {
            Events = events;
        }

        public void SetModel(RecurrenceModel recurrenceModel)
        {
            // SetModel works only once and throws on a second call, while UpdateModel replaces the
            // model, master and events every time.
            if (RecurrenceModel != null)
                throw new InvalidOperationException("The recurrence model has already been set.");
            UpdateModel(recurrenceModel);
        }

        public void UpdateModel(RecurrenceModel recurrenceModel)
        {
            RecurrenceModel = recurrenceModel;
            Master = new RepeatAppointmentModel(recurrenceModel);
            Events = recurrenceModel.GetEvents();
        }
    }
}
