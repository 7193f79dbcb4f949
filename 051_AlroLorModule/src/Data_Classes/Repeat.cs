/*
 * Pairs an ID with a list of appointment events and the recurrence model for them.
 */
using System.Collections.Generic;
using AlroLor.Module.Models;

namespace AlroLor.Module.Data_Classes
{
    public class Repeat
    {
        public int ID { get; set; }
        public List<AppointmentModel> Events { get; set; }
        public RecurrenceModel Model { get; set; }
    }
}
