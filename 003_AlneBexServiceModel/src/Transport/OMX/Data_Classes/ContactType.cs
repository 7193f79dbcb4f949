/*
 * Distinguishes main, alternate and dependent contacts, valued 0, 1 and 2.
 */
namespace AlneBex.ServiceModel.Transport.OMX.Data_Classes
{
    public enum ContactType
    {
        Main,
        Alternate,
        Dependent
    }
}
