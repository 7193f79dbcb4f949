namespace calneZa.Containers
{
    /// <summary>One merge field choice: its type and the name shown for it.</summary>
    public class ESignMergeField
    {
        public MergeFieldType value { get; set; }
        public string fullName { get; set; }
    }
}
