/*
 * Holds one portal access token per instance behind a lock. It logs in with the current employee's
 * portal credentials when the token is missing or expired. Authenticate posts those credentials
 * along with account and company values read from the database, then records the token and its
 * expiry. GetToken refreshes on demand but makes at most one attempt every five seconds.
 */
using cytelor.Data;
using cytelor.Http;
using System;
using PortalService.ServiceModel;
using NodaTime;

namespace cytelor.Business
{
	public class UserAuthenticator : IUserAuthenticator, IHttpAuthenticator
	{
		private readonly IDbService db;
		private readonly IHttpClient http;
		private readonly IClock clock; // inject clock for future testing purposes
		private string token;
		private Instant expires;
		private DateTime lastAuthCheck = DateTime.MinValue;
		private object token_lock = new object();

		public UserAuthenticator(IDbService db, IHttpClient http, IClock clock)
		{
			this.db = db;
			this.http = http;
			this.clock = clock;
		}

		public int Authenticate(string email, string password)
		{
			lock(token_lock)
			{
				try
				{
					// The clock is read before the POST, so the expiry errs early by the request
					// time. Example: with expires_in 3600 and a call at 10:00:00, the token
					// expires at 11:00:00 even if the response arrives at 10:00:02.
					var expire_check = clock.GetCurrentInstant();
					var result = http.Post<TokenResponse>( new GetTokenRequest
					{
						user = email,
						password = password,
						account = db.Lookup<int>( "prodCode", "tblMyCompanyInfo2", "fldCompanyID = 0" ), //the value this server should store in its tblMyCompanyInfo2.prodCode field to authorize the server
						company = db.Lookup<string>( "fldCompanyName", "tblMyCompanyInfo", "fldCompanyID = 0" ) //the server's own company name for login context
					} );
					token = result.access_token;
					expires = expire_check + Duration.FromSeconds( (long)result.expires_in );
					return result.user_id;
				}
				catch
				{
					// Clearing the token makes GetToken treat it as missing and try again, subject
					// to the five-second limit.
					token = string.Empty;
					throw;
				}
			}
		}

		public string GetToken()
		{
			lock(token_lock)
			{
				// A refresh happens when there is no token or the clock has reached the recorded
				// expiry.
				if(string.IsNullOrEmpty( token ) || (token != string.Empty && clock.GetCurrentInstant() >= expires))
				{
					using(var context = db.BeginWork())
					{
						var employee = context.GetCurrentEmployee();
						// Missing credentials throw before the five-second limit is checked, so
						// that case always throws.
						if(string.IsNullOrWhiteSpace( employee.PortalEmailAddress ) || string.IsNullOrWhiteSpace( employee.PortalPassword ))
							throw new System.Net.WebException("User does not have an email or password");

						// Uses DateTime.Now, not the injected clock. Example: after a failed login
						// at 10:00:00, a call at 10:00:03 returns the empty token, and a call at
						// 10:00:06 tries again.
						if(lastAuthCheck.AddSeconds(5) > DateTime.Now) //prevents a continuous loop of retriggering failed authorizations
							return token;

						lastAuthCheck = DateTime.Now;
						Authenticate( employee.PortalEmailAddress, employee.PortalPassword );
					}
				}
				return token;
			}
		}
	}
}
