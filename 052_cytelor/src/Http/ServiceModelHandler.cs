/*
 * Builds the request URI and body for a message from the HttpContractAttribute on the message's
 * type. ParseRouteTemplate reduces each template placeholder to a bare {name} and records defaults
 * along the way. CreateUri then fills each placeholder whose name matches a property, ignoring
 * case, and GetBody collects the remaining properties. One compiled ParameterRegex serves all
 * calls, and each public method looks up the contract first, so a type without the attribute fails
 * before any parsing.
 */
using PortalService.ServiceModel.Interfaces;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;

namespace cytelor.Http
{
    public class ServiceModelHandler : IServiceModelHandler
    {
        /// <summary>
        /// Sentinel, compared by reference, that marks a placeholder ending in "?".
        /// </summary>
        private class RouteParameter
        {
            public static readonly RouteParameter Optional = new RouteParameter();
        }
        private const string ParameterNameRegex = "(?<parameterName>.+?)";
        private const string ConstraintRegex = "(:(?<constraint>.*?(\\(.*?\\))?))*";
        private const string DefaultValueRegex = "(?<defaultValue>\\?|(=.*?))?";
        private static readonly Regex ParameterRegex;

        static ServiceModelHandler()
        {
            // For {id:int?} the name is id, the constraint int and the default "?"; for {page=1}
            // the name is page and the default "=1".
            ParameterRegex = new Regex("{" + ParameterNameRegex + ConstraintRegex + DefaultValueRegex + "}",
                RegexOptions.Compiled);
        }

        public IHttpContract GetContract(Type serviceModel)
        {
            if (serviceModel == null)
                throw new ArgumentNullException("serviceModel");

            var attribute = serviceModel.GetCustomAttributes(typeof(HttpContractAttribute), false).FirstOrDefault() as HttpContractAttribute;

            if (attribute == null)
                throw new InvalidOperationException("The service model does not have an HTTP contract defined.");

            return attribute;
        }

        public Uri CreateUri(IMessage message)
        {
            if (message == null)
                throw new ArgumentNullException("message");

            var contract = GetContract(message.GetType());
            // Case-insensitive so default lookups by property name find placeholders written in
            // another case.
            var routeTemplate = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            var routeTemplateParsed = ParseRouteTemplate(contract.RouteTemplate, routeTemplate);
            var uri = routeTemplateParsed;
            var parameters = message.GetType().GetProperties();

            foreach (var parameter in parameters)
            {
                var variable = "{" + parameter.Name + "}";

                if (Regex.IsMatch(routeTemplateParsed, variable, RegexOptions.IgnoreCase))
                {
                    object defaultValue;

                    routeTemplate.TryGetValue(parameter.Name, out defaultValue);

                    var value = parameter.GetValue(message, null);

                    // An empty string counts as absent, both for the property value and for a
                    // default.
                    if ((value as string) == "") value = null; if ((defaultValue as string) == "") defaultValue = null;

                    // An optional placeholder with no value is removed: with template
                    // users/{id}/{tab?}, Id = 5 and Tab null, the URI is users/5/.
                    if (defaultValue == RouteParameter.Optional)
                    {
                        if (value == null) // only use if no default and no value
                        {
                            uri = Regex.Replace(uri, variable, "", RegexOptions.IgnoreCase);
                        }
                        else
                        {
                            uri = Regex.Replace(uri, variable, Uri.EscapeDataString(value.ToString()), RegexOptions.IgnoreCase);
                        }
                    }
                    else
                    {
                        // A required placeholder takes the value, else the default, else fails; a
                        // non-string value such as an int 0 prints "0" and so always counts as
                        // present.
                        value = (value ?? defaultValue ?? "").ToString();

                        if (string.IsNullOrEmpty((string)value))
                            throw new InvalidOperationException(string.Format("Request parameter '{0}' is required.", parameter.Name));
                            
                        // Values are escaped as URI data, so "a/b" becomes a%2Fb and stays one
                        // path segment.
                        uri = Regex.Replace(uri, variable, Uri.EscapeDataString((string)value), RegexOptions.IgnoreCase);
                    }
                }
            }

            // RelativeOrAbsolute lets templates without a host through.
            // A path ("/me/...") is relative: Mono would read it as an absolute file URI.
            return new Uri(uri, uri.StartsWith("/") ? UriKind.Relative : UriKind.RelativeOrAbsolute);
        }

        public IDictionary<string, object> GetBody(IMessage message)
        {
            var contract = GetContract(message.GetType());
            var routeTemplate = ParseRouteTemplate(contract.RouteTemplate, new Dictionary<string, object>());
            var body = new Dictionary<string, object>();
            var parameters = message.GetType().GetProperties();

            foreach (var parameter in parameters)
            {
                // Properties named in the template go to the URI and all others to the body: for
                // template items/{id} with Id = 5, Title = "x" and Note = "", the body holds only
                // Title.
                bool isURI = Regex.IsMatch(routeTemplate, "{" + parameter.Name + "}", RegexOptions.IgnoreCase);

                if (isURI)
                {
                    continue;
                }

                var value = parameter.GetValue(message, null);

                if (value != null && (value as string) != "")
                    body.Add(parameter.Name, value);
            }

            return body;
        }

        public UrlEncodedContent GetUrlEncodedBody(IMessage message)
        {
            // Each body value becomes its ToString text.
            return new UrlEncodedContent(GetBody(message).ToDictionary(x => x.Key, x => x.Value.ToString()));
        }

        private string ParseRouteTemplate(string routeTemplate, IDictionary<string, object> defaults)
        {
            var matches = ParameterRegex.Matches(routeTemplate);

            foreach (Match match in matches)
            {
                var parameterName = match.Groups["parameterName"].Value;

                // A leading * is dropped from the name used as the defaults key.
                if (parameterName.StartsWith("*", StringComparison.OrdinalIgnoreCase))
                {
                    parameterName = parameterName.Substring(1);
                }

                var defaultValueGroup = match.Groups["defaultValue"];

                var defaultValue = GetDefaultValue(defaultValueGroup);

                if (defaultValue != null)
                {
                    // Add throws if the same parameter declares a default twice.
                    defaults.Add(parameterName, defaultValue);
                }
            }

            // The replacement keeps only the name, so {id:int?} becomes {id}.
            var updatedTemplate = ParameterRegex.Replace(routeTemplate, "{${parameterName}}");

            return updatedTemplate;
        }

        private object GetDefaultValue(Group defaultValueGroup)
        {
            if (defaultValueGroup.Success)
            {
                string substring = defaultValueGroup.Value;
                if (substring == "?")
                {
                    return RouteParameter.Optional;
                }

                // Drops the leading "=", so "=1" yields "1".
                return substring.Substring(1);
            }
            else return null;
        }
    }
}
