/*
 * Enumerations for FDPDocSvc document kinds, permission actions, and user or realm permission
 * targets.
 */
namespace com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Domain
{
    public enum DocumentType
    {
        W2, other, proTaxScannedArchive
    }

    public enum Permission
    { read, update, delete, list }

    public enum PermissionType
    { USER, REALM }
}
