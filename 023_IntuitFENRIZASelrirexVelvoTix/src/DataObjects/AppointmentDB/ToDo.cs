/*
 * A plain mutable record of one to-do item behind IToDo. CompletedOn is a non-nullable DateTime,
 * so an unset value reads as DateTime.MinValue rather than null.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class ToDo : IToDo
    {
        public int ToDoID { get; set; }

        public int PreparerID { get; set; }

        public DateTime CreatedOn { get; set; }

        public DateTime CompletedOn { get; set; }

        public bool Status { get; set; }

        public string Description { get; set; }
        
        public int Priority { get; set; }
    }
}
