/*
 * Holds one stored payment method for a tax entity, linked by TaxEntityID, with its type, last
 * four digits, expiry and payer details, plus an activity history through IActivity.
 */
using PortalServiceModel.Interfaces;
using System.Collections.Generic;
using PortalServiceModel.ViewModels;

namespace PortalServiceModel.Classes
{
    public class APXPaymentMethod: IActivity
    {
        public int ID { get; set; }

        public int TaxEntityID { get; set; }

        public string PaymentMethodID { get; set; }

        public string PaymentType { get; set; }
        public string FourDigitNum { get; set; }
        public string ExpirationDate { get; set; }

        public string AccountName { get; set; }
        public string PayerID { get; set; }

        /// <summary>
        /// Nullable, so a record may leave open whether the method is a card.
        /// </summary>
        public bool? IsCreditCard { get; set; }

        public ICollection<Activity> History { get; set; }
    }
}
