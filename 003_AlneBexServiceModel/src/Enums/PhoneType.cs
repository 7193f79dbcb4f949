/*
 * Enumerates phone number kinds, numbered by declaration order from PrimaryNumber 0 to OtherNumber
 * 7.
 */
namespace AlneBex.ServiceModel.Enums
{
    public enum PhoneType
    {
        PrimaryNumber,
        WorkNumber,
        HomeNumber,
        MobileNumber,
        AlternateNumber,
        InternationalNumber,
        AppointmentPhoneNumber,
        OtherNumber
    }
}
