/*
 * Declares HTTP calls driven by request objects whose interface names the verb. Each verb has a
 * typed overload that returns TResponse and an untyped one that returns a string, and most of them
 * accept a custom authorization header.
 */
using System;
using System.Collections.Generic;
using System.Net.Http.Headers;
using System.Threading.Tasks;
using AlneBex.ServiceModel.Http.Requests;

namespace AlneBex.Client.Http
{
	public interface IHttpService : IDisposable
	{
		Task<TResponse> DeleteAsync<TResponse> (IDelete<TResponse> request, AuthenticationHeaderValue customAuthHeader = null);

		/// <summary>
		/// TResponse appears in no parameter of the untyped overloads, so callers must name the
		/// type argument explicitly.
		/// </summary>
		Task<string> DeleteAsync<TResponse> (IDelete request, AuthenticationHeaderValue customAuthHeader);

		Task<TResponse> GetAsync<TResponse> (IGet<TResponse> request, AuthenticationHeaderValue customAuthHeader = null);

        Task<List<TResponse>> GetAsync<TResponse>(IGet<List<TResponse>> request, string query, AuthenticationHeaderValue customAuthHeader);

        /// <summary>
        /// The query is an ODataQuery, whose generic form renders as a $filter clause.
        /// </summary>
        Task<List<TResponse>> GetAsync<TResponse> (IGet<List<TResponse>> request, ODataQuery query);

		Task<string> GetAsync<TResponse> (IGet request, AuthenticationHeaderValue customAuthHeader);

		/// <summary>
		/// Neither patch overload takes a custom authorization header.
		/// </summary>
		Task<TResponse> PatchAsync<TResponse> (IPatch<TResponse> request);

		Task<string> PatchAsync<TResponse> (IPatch request);

		Task<TResponse> PostAsync<TResponse> (IPost<TResponse> request, AuthenticationHeaderValue customAuthHeader = null);
		Task<string> PostAsync<TResponse> (IPost request, AuthenticationHeaderValue customAuthHeader);

		Task<TResponse> PutAsync<TResponse> (IPut<TResponse> request, AuthenticationHeaderValue customAuthHeader = null);
		Task<string> PutAsync<TResponse> (IPut request, AuthenticationHeaderValue customAuthHeader);
	}
}
