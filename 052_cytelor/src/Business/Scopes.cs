/*
 * Groups shared constants for the portal: numeric group ids, role names, and access scopes, where
 * "*" stands for all.
 */
namespace cytelor.Business
{
    public static class PortalGroups
    {
        public const int Staff = 1;
        public const int Client = 2;
    }

    public static class PortalRoles
    {
        public const string Staff = "staff";
        public const string Client = "client";
    }

    public static class PortalScopes
    {
        public const string All = "*";
        public const string CheckIn = "checkin";
    }
}
