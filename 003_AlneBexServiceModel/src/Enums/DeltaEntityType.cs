/*
 * Lists entity kinds in lowercase, numbered by declaration order: contact is 0, contactImages 12.
 */
namespace AlneBex.ServiceModel.Enums
{
    public enum DeltaEntityType
    {
        contact,
        alternate,
        dependent,
        employee,
        appointment,
        timecard,
        project,
        assignment,
        workcodes,
        call,
        note,
        todo,
        contactImages
    }
}
