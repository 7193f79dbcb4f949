/*
 * Declares uploading, listing, downloading and deleting documents. Creation and replacement take a
 * FileInfo plus a DTO. Listings return DocumentDTOs for all documents, only new ones, or one tax
 * entity, and downloads are fetched by URL as a Stream.
 */
using AutoMapper;
using LinqLayer;
using Ninject;
using PortalServiceModel.ViewModels;
using System.Collections.Generic;
using System.IO;
using RestSharp;
using NLog;
using System.Net.Http;
using Newtonsoft.Json;

namespace Portal2.Services
{
    public interface IDocumentService
    {
        DocumentDTO CreateDocument(FileInfo file, CreateDocumentDTO data);
        List<DocumentDTO> GetAllDocuments();
        List<DocumentDTO> GetNewDocuments();
        List<DocumentDTO> GetAllDocuments(int taxEntityID);
        Stream DownloadDocument(string downloadURL);
        bool DeleteDocument(int taxEntityID, int documentID);
        bool UpdateDocument(FileInfo file, UpdateDocumentDTO data);
        bool UpdateDocumentDetails(UpdateDocumentDetailsDTO data);
    }
}
