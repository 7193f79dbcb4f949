namespace AlneBex.ServiceModel.Infrastructure.Exchange
{
    /// <summary>Names of the product's own properties on Exchange items (in the public-strings property set).</summary>
    public static class ExtendedPropertyDefinitionKeys
    {
        public const string OTLinkID = "OTLinkID";
        public const string OTFileAs = "OTFileAs";
        public const string OTReminderMinutes = "OTReminderMinutes";
        public const string EventText = "EventText";
        public const string Tel1Label = "Tel1Label";
        public const string Tel1Type = "Tel1Type";
        public const string Tel2Label = "Tel2Label";
        public const string Tel2Type = "Tel2Type";
        public const string Tel3Label = "Tel3Label";
        public const string Tel3Type = "Tel3Type";
        public const string AddressLine1 = "AddressLine1";
        public const string AddressLine2 = "AddressLine2";
        public const string ContactPicture = "ContactPicture";
    }

    /// <summary>MAPI property tags of contact fields that have no property of their own in the API.</summary>
    public static class LegacyPropertyKeys
    {
        public const int Initials = 0x3A0A001F;
        public const int Department = 0x3A18001F;
        public const int OfficeLocation = 0x3A19001F;
    }
}
