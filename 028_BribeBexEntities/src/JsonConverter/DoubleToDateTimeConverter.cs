namespace BribeBex.Entities.JsonConverter
{
    using System;
    using System.Globalization;
    using Newtonsoft.Json;

    /// <summary>
    /// The DMS tables keep date-times as OLE automation dates (days since 30 December 1899, the
    /// fraction being the time of day); this reads and writes them as DateTime.
    /// </summary>
    public class DoubleToDateTimeConverter : Newtonsoft.Json.JsonConverter
    {
        public override bool CanConvert(Type objectType)
        {
            return objectType == typeof(DateTime);
        }

        public override object ReadJson(JsonReader reader, Type objectType, object existingValue, JsonSerializer serializer)
        {
            return DateTime.FromOADate(Convert.ToDouble(reader.Value, CultureInfo.InvariantCulture));
        }

        public override void WriteJson(JsonWriter writer, object value, JsonSerializer serializer)
        {
            writer.WriteValue(((DateTime)value).ToOADate());
        }
    }
}
