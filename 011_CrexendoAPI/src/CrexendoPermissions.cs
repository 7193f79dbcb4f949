/*
 * Names the permission strings an extension can hold and tests a list for one.
 */
using System.Collections.Generic;

namespace CrexendoAPI
{
    public struct CrexendoPermissions
    {
        public const string CALLS = "calls";
        public const string VOICEMAILS = "voicemails";
        public const string RECORDINGS = "recordings";

        public static bool HasPermission(string permission, List<string> permissions)
        {
            // This is an exact, case-sensitive match, and a null list throws.
            return permissions.Contains(permission);
        }
    }
}
