/*
 * A list of IDs for an update of all autodownload flags; the list is null until assigned.
 */
using System.Collections.Generic;

namespace PortalServiceModel.ViewModels
{
    public class UpdateAllAutodownloadFlagsDTO
    {
        public List<int> IDs { get; set; }

        public UpdateAllAutodownloadFlagsDTO()
        {

        }
    }
}
