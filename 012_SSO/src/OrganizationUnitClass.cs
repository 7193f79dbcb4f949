/*
 * Enumeration naming organizational unit and security group directory object kinds.
 */
namespace SSO
{
    public enum OrganizationUnitClass
    {
        OrganizationUnit,
        SecurityGroup
    }
}
