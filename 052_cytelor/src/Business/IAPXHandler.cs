/*
 * Declares the operations for APX payment accounts: uploading merchant ids, creating and deleting
 * payment methods, and turning portal use on or off.
 */
using LinqLayer;

namespace cytelor.Business
{
    public interface IAPXHandler
    {
        void UploadAPXAccountInfo(string merchantProfileID, string merchantID);
        int CreateAPXPaymentMethod(APXPaymentInfo apxPaymentMethod);
        void DeleteAPXPaymentMethod(string paymentMethodID, bool portalOrigin);
        void ToggleAPXPortal(bool apxEnabled);
    }
}
