/*
 * Holds the metadata of one portal file; ProjectID is nullable, so a file need not belong to a
 * project.
 */
using System;

namespace cytelor
{
    public class PortalFile
    {
        public int Id { get; set; }
        public int UserID { get; set; }
        public string FileName { get; set; }
        public string MimeType { get; set; }
        public int Size { get; set; }
        public int? ProjectID { get; set; }
        public DateTime CreatedAt { get; set; }
    }
}
