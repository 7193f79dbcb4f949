/*
 * Declares the FDPDocSvc gateway: upload a Document from a file path or a stream, download by URL
 * into a string, a file or a stream, and configure permissions on a document by its id.
 * Authorization is set once through AuthorizationHeader.
 */
using System;
using System.IO;

namespace com.intuit.talredex.applications.adg.RESTGateway.FDPDocSvc.Interface
{
    public interface IFDPDocSvcGateway
    {
        String AuthorizationHeader { get; set; }
        string uploadDocument(String docFilename, Domain.Document document);
        string uploadDocument(Stream docStream, Domain.Document document);
        string downloadDocumentSourceAsString(string url);
        void downloadDocumentSource(string url, string docFilename);
        void downloadDocumentSource(string url, Stream docStream);
        void downloadDocument(string url, string docFilename);
        string configurePermissions(string documentId, Domain.DocumentPermission docPermission);
    }
}
