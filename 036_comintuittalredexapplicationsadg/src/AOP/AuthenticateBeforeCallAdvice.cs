/*
 * Guards gateway method calls by authentication mode and attaches the matching REST request
 * interceptors for the length of each call. Invoke first checks every AuthenticateAttribute on the
 * called method against Authentication, and throws ADGSecurityException if any mode is not
 * authenticated. If the target exposes a RestTemplate property, Invoke adds the configured
 * interceptor for each attribute's mode to that template, proceeds, and then removes them in a
 * finally block. All three steps run under a lock on the target, so calls on the same gateway
 * never see one another's interceptors.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using AopAlliance.Intercept;
using com.intuit.talredex.applications.adg.Authentication.Implementation;
using com.intuit.talredex.applications.adg.Authentication.Interface;
using Spring.Http.Client.Interceptor;
using Spring.Rest.Client;

namespace com.intuit.talredex.applications.adg.ADGCore.AOP
{
    public class AuthenticateBeforeCallAdvice : IMethodInterceptor
    {
        /// <summary>
        /// Used both for the per-mode checks and, on failure, for the saved credentials put into
        /// the thrown exception.
        /// </summary>
        public IADGAuthentication Authentication { get; set; }

        /// <summary>
        /// Every entry must implement IADGAuthRequestInterceptor, because
        /// GetAuthenticationInterceptor casts each entry to it and would throw InvalidCastException
        /// otherwise.
        /// </summary>
        public IList<IClientHttpRequestInterceptor> AuthenticationInterceptors { get; set; }

        public AuthenticateBeforeCallAdvice()
        {
            AuthenticationInterceptors = new List<IClientHttpRequestInterceptor>();
        }

        public object Invoke(IMethodInvocation invocation)
        {
            // The check runs before the lock, so a call that fails it attaches nothing and never
            // reaches the target.
            if (!Authenticated(invocation))
                throw new ADGSecurityException(invocation.Method, (ICredentials) Authentication.SavedCredentials, null);

            // Calls on one gateway share its template, so each call holds the gateway while its
            // interceptors are attached.
            lock (invocation.Target)
            {
                SetupAuthenticationForRestRequest(invocation);

                try
                {

                    return invocation.Proceed();
                }
                finally
                {
                    // Running in finally means the interceptors come off even when the target
                    // throws, so the next call on this template starts without them.
                    RemoveAuthenticationRequestInterceptors(invocation);
                }
            }

        }

        /// <summary>
        /// A method with no AuthenticateAttribute yields an empty array and counts as
        /// authenticated. Because inherit is false, attributes declared only on a base method are
        /// not read.
        /// </summary>
        private bool Authenticated(IMethodInvocation invocation)
        {
            AuthenticateAttribute[] authAttrs = (AuthenticateAttribute[])invocation.Method.GetCustomAttributes(typeof(AuthenticateAttribute), false);

            foreach (AuthenticateAttribute attr in authAttrs)
            {
                if (!Authentication.IsAuthenticated(attr.AuthenticationMode))
                    return false;
            }

            return true;
        }


        private void SetupAuthenticationForRestRequest(IMethodInvocation invocation)
        {
            //check if REST client.  
            //  add interceptors base on what REST auth is defined
            RestTemplate restTemplate = GetRestTemplateFromGateway(invocation.Target);
            
            // Targets without a RestTemplate property get no interceptors; the call still
            // proceeds.
            if (restTemplate == null)
                return;


            AuthenticateAttribute[] authAttrs = (AuthenticateAttribute[])invocation.Method.GetCustomAttributes(typeof(AuthenticateAttribute), false);
            AddAuthenticationRequestInterceptors(restTemplate, authAttrs);
        }

        private void RemoveAuthenticationRequestInterceptors(IMethodInvocation invocation)
        {
            //check if REST client.  
            //  remove the authentication interceptors that were added
            RestTemplate restTemplate = GetRestTemplateFromGateway(invocation.Target);

            if (restTemplate == null)
                return;

            // Removes every configured interceptor that implements the interface, whether or not
            // this call added it. List removal of an item that is not present returns false and
            // changes nothing.
            foreach (IClientHttpRequestInterceptor requestInterceptor in AuthenticationInterceptors)
            {
                // only remove our authentication interceptors
                if (typeof(IADGAuthRequestInterceptor).IsAssignableFrom(requestInterceptor.GetType()))
                    restTemplate.RequestInterceptors.Remove(requestInterceptor);
            }
        }


        /// <summary>
        /// Modes with no configured interceptor are skipped. Two attributes with the same mode add
        /// the same instance twice.
        /// </summary>
        private void AddAuthenticationRequestInterceptors(RestTemplate restTemplate, AuthenticateAttribute[] authAttrs)
        {
            foreach (AuthenticateAttribute attr in authAttrs)
            {
                IClientHttpRequestInterceptor ra = GetAuthenticationInterceptor(attr.AuthenticationMode);
                if (ra != null)
                    restTemplate.RequestInterceptors.Add(ra);
            }
        }


        /// <summary>
        /// The first interceptor in list order whose mode matches wins; null when none matches.
        /// </summary>
        private IClientHttpRequestInterceptor GetAuthenticationInterceptor(AuthenticationModeType authenticationMode)
        {
            //loop through the interceptors to match mode
            foreach(IClientHttpRequestInterceptor interceptor in AuthenticationInterceptors)
            {
                IADGAuthRequestInterceptor authInter = (IADGAuthRequestInterceptor)interceptor;
                if (authInter.AuthenticationMode == authenticationMode)
                    return interceptor;
            }

            return null;
        }

        /// <summary>
        /// Only public properties are searched. A property matches when its declared type is
        /// RestTemplate or a base type or interface of it, and the first match in GetProperties
        /// order is used.
        /// </summary>
        private RestTemplate GetRestTemplateFromGateway(object targetObj)
        {
            // assume RestClient has one property that is of type RestTemplate

            Type restTemplateType = typeof(RestTemplate);

            Type objType = targetObj.GetType();
            PropertyInfo[] props = objType.GetProperties();

            foreach (PropertyInfo prop in props)
            {
                if (prop.PropertyType.IsAssignableFrom(restTemplateType))
                {
                    // The property value can be null, and callers then treat the target as having
                    // no template.
                    return (RestTemplate)prop.GetValue(targetObj, null);
                }
            }

            return null;
        }

    }

}
