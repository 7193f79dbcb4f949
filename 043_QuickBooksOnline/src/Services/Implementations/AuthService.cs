/*
 * Builds authenticated QuickBooks Online SDK services from tokens stored in MyCompany.MyCompany2.
 * The access token and company id are read once in the constructor. Each GetDataService or
 * GetQueryService call builds a fresh ServiceContext. Before that, it checks whether the stored
 * token is more than 60 minutes old and, if so, refreshes it. The new tokens and creation time are
 * saved back to MyCompany, so later AuthService instances start from them.
 */
using System;
using Intuit.Ipp.Core;
using Intuit.Ipp.DataService;
using Intuit.Ipp.QueryFilter;
using Intuit.Ipp.Security;
using LinqLayer;
using QuickBooksOnline.Helpers;
using Utility = QuickBooksOnline.Helpers.Utility;
using QuickBooksOnline.Services.Interfaces;
using System.Threading;
using Intuit.Ipp.OAuth2PlatformClient;

namespace QuickBooksOnline.Services.Implementations
{
    public class AuthService : IAuthService
    {
        private readonly MyCompany _myCompany;
        private readonly string _qboCompanyId;
        /// <summary>
        /// The only mutable field; RefreshToken updates it together with the stored copy.
        /// </summary>
        private string _accessToken;

        public AuthService()
        {
            _myCompany = new MyCompany();
            _accessToken = _myCompany.MyCompany2.QBOAccessToken;
            _qboCompanyId = _myCompany.MyCompany2.QBOCompanyId;
        }

        public DataService GetDataService()
        {
            return new DataService(GetServiceContext());
        }

        public QueryService<T> GetQueryService<T>()
        {
            return new QueryService<T>(GetServiceContext());
        }

        private OAuth2RequestValidator GetRequestValidator()
        {
            try
            {
                if (IsTokenExpired())
                {
                    RefreshToken();
                }
                return new OAuth2RequestValidator(_accessToken);
            }
            catch (Exception ex)
            {
                // Rethrows as a plain Exception carrying only the message, such as a refresh error
                // description.
                throw new Exception(ex.Message);
            }
        }

        private bool IsTokenExpired()
        {
            // Compares local times. A token created 61 minutes ago is refreshed; one created 60
            // minutes ago is not.
            return DateTime.Now.Subtract(_myCompany.MyCompany2.QBOAccessTokenCreationDateTime).TotalMinutes > 60;
        }

        private void RefreshToken()
        {
            var refreshTokenOauth2Client = new OAuth2Client(Constants.ClientId, Constants.ClientSecret, "https://www.pelrinor.example", Constants.Environment);
            // Blocks until the refresh finishes.
            var result = refreshTokenOauth2Client.RefreshTokenAsync(_myCompany.MyCompany2.QBORefreshToken, null, new CancellationToken()).Result;
            if (result.Error == null)
            {
                _myCompany.MyCompany2.QBOAccessToken = result.AccessToken;
                _accessToken = result.AccessToken;
                // The refresh response's refresh token replaces the stored one, and Save persists
                // all three values together.
                _myCompany.MyCompany2.QBORefreshToken = result.RefreshToken;
                _myCompany.MyCompany2.QBOAccessTokenCreationDateTime = DateTime.Now;
                _myCompany.Save();
            } else
            {
                // On error nothing is saved, and the error description becomes the exception
                // message.
                throw new Exception(result.ErrorDescription);
            }
        }

        private ServiceContext GetServiceContext()
        {
            // GetRequestValidator runs first, so any refresh happens before the context captures
            // the token.
            var context = new ServiceContext(_qboCompanyId, IntuitServicesType.QBO, GetRequestValidator());
            {
                context.IppConfiguration.Message.Request.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json;
                context.IppConfiguration.Message.Response.SerializationFormat = Intuit.Ipp.Core.Configuration.SerializationFormat.Json;
                context.IppConfiguration.BaseUrl.Qbo = Constants.BaseUrl;
                // Request logging is off, although a log folder is still assigned.
                context.IppConfiguration.Logger.RequestLog.EnableRequestResponseLogging = false;
                context.IppConfiguration.Logger.RequestLog.ServiceRequestLoggingLocation = Utility.GetPathToLogFileFolder();
            }
            return context;
        }
    }
}
