/*
 * Groups several UpdateDocumentDetailsDTO entries into one batch under a single firm account
 * number.
 */
using System.Collections.Generic;

namespace PortalServiceModel.ViewModels
{
    public class BatchUpdateDocumentDetailsDTO
    {
        public long FirmAccountNumber { get; set; }
        public List<UpdateDocumentDetailsDTO> docDetailsList { get; set; }


        public BatchUpdateDocumentDetailsDTO(){ }

    }
}
