/*
 * Identifies a product by id and attaches an array of name/value OIIAttribute entries, serialized
 * under the singular name "attribute".
 */
using System;
using System.Runtime.Serialization;
using com.intuit.talredex.applications.adg.OIIGateway.Implementation;

namespace com.intuit.talredex.applications.adg.OIIGateway.Domain
{
    [DataContract(Name="Product")]
    public class OIIProduct
    {
        [DataMember(Name="productId")]
        public String ProductId { get; set;}

        [DataMember(Name="attribute")]
        public OIIAttribute[] Attributes { get; set;}
    }
}
