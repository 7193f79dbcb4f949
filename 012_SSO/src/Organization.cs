/*
 * Builds a tree of OrganizationFolder nodes from a directory entry by recursing through its
 * children. Only groups, OUs, domain controllers and domain roots are kept. Each matched GUID is
 * removed from the caller's selectedGuids list, so the GUIDs left afterwards are those not found
 * in the tree.
 */
using System;
using System.Collections.Generic;
using System.DirectoryServices;
using System.DirectoryServices.AccountManagement;
using System.DirectoryServices.ActiveDirectory;
using System.Linq;


namespace SSO
{
    public static class Organization
    {
        public static void MapOrganization(OrganizationFolder folder, DirectoryEntry entry, List<Guid> selectedGuids)
        {
            foreach (DirectoryEntry e in entry.Children)
            {
                if (new List<string> { "group", "organizationalunit", "domaincontroller", "domaindns" }.Contains(e.SchemaClassName.ToLower()))
                {
                    var selected = selectedGuids.Contains(e.Guid);
                    if (selected)
                        selectedGuids.Remove(e.Guid);

                    // The new folder becomes the parent when this child's subtree is walked.
                    MapOrganization(folder.AddChild(e, selected), e, selectedGuids);
                }


            }

        }
    }

}
