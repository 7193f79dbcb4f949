/*
 * Who uploaded a document; Staff is 0 and so the default when unset.
 */
namespace PortalServiceModel.ViewModels
{
    public enum DocumentUploadSource
    {
        Staff,
        EndUser
    }
}
