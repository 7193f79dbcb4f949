/*
 * Describes a choice entry with a label and sort order.
 */
namespace cytelor.Data
{
    public interface IChoiceDetails
    {
        int ID { get; set; }
        string Label { get; set; }
        int SortOrder { get; set; }
    }
}
