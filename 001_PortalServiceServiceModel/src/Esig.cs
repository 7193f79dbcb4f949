/*
 * Contracts to report an electronic signature outcome and to fetch a signature object by id, plus
 * the status enum and a signer record with name, email and date.
 */
using PortalService.ServiceModel.Interfaces;
using System;

namespace PortalService.ServiceModel
{
    #region Requests
    [HttpContract("/esignature", HttpMethods.Post)]
    public class ESignatureCompleteRequest : ESig, IPost { }

    [HttpContract("/me/esignature/{id}", HttpMethods.Get)]
    public class GetESignatureObjectRequest : IGet
    {
        public int id { get; set; }
    }
    #endregion

    public class ESig
    {
        public int Id { get; set; }

        public ESignStatus Status { get; set; }

        public DateTime Time { get; set; }
    }

    public enum ESignStatus
    {
        /// <summary>
        /// Pending is the first member, so a Status that is never set reads as Pending.
        /// </summary>
        Pending,
        Signed,
        Declined
    }

    [System.Serializable]
    public class ESignatureUserActionObject
    {
        public string FullName { get; set; }
        public string Email { get; set; }
        public DateTime Date { get; set; }
    }
}
