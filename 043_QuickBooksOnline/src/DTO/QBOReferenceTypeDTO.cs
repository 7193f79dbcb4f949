namespace QuickBooksOnline.DTO
{
    /// <summary>
    /// Reference to another service record: its name, its id as Value, and its type.
    /// </summary>
    public class QBOReferenceTypeDTO
    {
        public string Name { get; set; }
        public string Value { get; set; }
        public string Type { get; set; }

        public QBOReferenceTypeDTO()
        {
        }

        public QBOReferenceTypeDTO(string name, string value)
        {
            this.Name = name;
            this.Value = value;
        }
    }
}
