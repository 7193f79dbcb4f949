/*
 * A List of to-do items exposed through IToDoList; the constructor only starts it empty.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.AppointmentDB;
using System.Collections.Generic;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.AppointmentDB
{
    public class ToDoList : List<IToDo>, IToDoList
    {
        public ToDoList()
            : base()
        {

        }
    }
}
