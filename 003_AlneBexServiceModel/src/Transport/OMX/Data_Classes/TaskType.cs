namespace AlneBex.ServiceModel.Transport.OMX.Data_Classes
{
    /// <summary>
    /// Numeric values follow declaration order; appending keeps existing values stable.
    /// </summary>
    public enum TaskType
    {
        Calls,
        ToDos,
        ProjectAssignments,
        Projects
    }
}
