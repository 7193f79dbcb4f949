/*
 * Phone number stored as text, with extension text and an integer type code.
 */
using System;

namespace AlneBex.ServiceModel.Relay.Models.OTAPIModels
{
    public class PhoneNumberModel
    {
        public string Ext { get; set; }
        public string Number { get; set; }
        public int Type { get; set; }
    }
}
