/*
 * Data carrier for one payment method, with an integer id and its other fields, including the
 * expiration date, held as strings.
 */
namespace cytelor.Server.Model {
  public class APXPaymentMethodResource {
    public int id { get; set;}
    public string payment_method_id {get;set;}
    public string payment_type {get;set;}
    public string four_digit_num {get;set;}
    public string expiration_date {get;set;}
    public string account_name {get;set;}
    public string payer_id {get;set;}

  }

}
