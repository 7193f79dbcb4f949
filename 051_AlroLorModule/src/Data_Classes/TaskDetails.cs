/*
 * Carries a task's type, the enum from OMXUtility, with its contact and subject.
 */
using static AlroLor.Module.OMXUtility;

namespace AlroLor.Module.Data_Classes
{
    public class TaskDetails
    {
        public TaskType Type { get; set; }
        public string Contact { get; set; }
        public string Subject { get; set; }
    }
}
