// Stand-in for Spring.NET's Spring.Core (not served): the application context that 036 builds from
// the object-definition files its gateway configs name, and the registry that keeps it by name.
// Definitions: <objects><object id type [singleton="false"]> with <constructor-arg> and
// <property name> children, each taking value="", ref="" or a child <value>, <ref object="">,
// <object> or <list>. Objects are made when first asked for; object post-processors (such as
// Spring.Aop's auto-proxy creator) are made at load and applied to every object made after.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Xml.Linq;
using Spring.Objects;
using Spring.Objects.Factory;
using Spring.Objects.Factory.Config;

namespace Spring.Objects.Factory.Config
{
    /// <summary>Sees (and may replace) each object the context makes.</summary>
    public interface IObjectPostProcessor
    {
        object PostProcessAfterInitialization(object instance, string objectName);
    }
}

namespace Spring.Context
{
    public interface IApplicationContext
    {
        string Name { get; set; }

        object GetObject(string name);

        /// <summary>Makes the object with these constructor arguments in place of the configured ones.</summary>
        object GetObject(string name, object[] arguments);
    }
}

namespace Spring.Context.Support
{
    public static class ContextRegistry
    {
        private static readonly Dictionary<string, IApplicationContext> contexts = new Dictionary<string, IApplicationContext>();

        public static IApplicationContext GetContext(string name)
        {
            lock (contexts)
            {
                IApplicationContext context;
                if (!contexts.TryGetValue(name, out context))
                    throw new ApplicationContextException("No context is registered under the name '" + name + "'");
                return context;
            }
        }

        public static void RegisterContext(IApplicationContext context)
        {
            lock (contexts)
                contexts[context.Name] = context;
        }
    }

    public class XmlApplicationContext : IApplicationContext
    {
        private readonly Dictionary<string, XElement> definitions = new Dictionary<string, XElement>();
        private readonly Dictionary<string, object> singletons = new Dictionary<string, object>();
        private readonly List<IObjectPostProcessor> postProcessors = new List<IObjectPostProcessor>();

        public string Name { get; set; }

        /// <summary>Reads the files in order (a relative path is taken from the program's folder); a later definition replaces an earlier one of the same name.</summary>
        public XmlApplicationContext(params string[] locations)
        {
            int unnamed = 0;
            foreach (string location in locations)
            {
                string path = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, location);
                XDocument document;
                try
                {
                    document = XDocument.Load(path);
                }
                catch (Exception e)
                {
                    throw new ApplicationContextException("Cannot read object definitions from " + path, e);
                }
                foreach (XElement definition in document.Root.Elements().Where(e => e.Name.LocalName == "object"))
                    definitions[(string)definition.Attribute("id") ?? (string)definition.Attribute("name") ?? "#" + unnamed++] = definition;
            }

            foreach (var definition in definitions.ToList())
                if (typeof(IObjectPostProcessor).IsAssignableFrom(ResolveType(definition.Value, definition.Key)))
                    postProcessors.Add((IObjectPostProcessor)GetObject(definition.Key));
        }

        public object GetObject(string name)
        {
            return GetObject(name, null);
        }

        public object GetObject(string name, object[] arguments)
        {
            XElement definition;
            if (!definitions.TryGetValue(name, out definition))
                throw new NoSuchObjectDefinitionException(name);

            bool singleton = (string)definition.Attribute("singleton") != "false";
            lock (singletons)
            {
                object instance;
                if (singleton && singletons.TryGetValue(name, out instance))
                    return instance;
                instance = Create(definition, name, arguments);
                if (singleton)
                    singletons[name] = instance;
                return instance;
            }
        }

        private object Create(XElement definition, string name, object[] arguments)
        {
            try
            {
                Type type = ResolveType(definition, name);
                object[] values = arguments ?? definition.Elements().Where(e => e.Name.LocalName == "constructor-arg").Select(Value).ToArray();
                object instance = Construct(type, values);

                foreach (XElement property in definition.Elements().Where(e => e.Name.LocalName == "property"))
                {
                    string propertyName = (string)property.Attribute("name");
                    PropertyInfo info = type.GetProperty(propertyName, BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance);
                    MethodInfo setter = info == null ? null : info.GetSetMethod(true);
                    if (setter == null)
                        throw new ObjectCreationException(type + " has no settable property " + propertyName, null);
                    setter.Invoke(instance, new[] { Convert(Value(property), info.PropertyType) });
                }

                if (!(instance is IObjectPostProcessor))
                    foreach (IObjectPostProcessor postProcessor in postProcessors)
                        instance = postProcessor.PostProcessAfterInitialization(instance, name);
                return instance;
            }
            catch (ObjectsException)
            {
                throw;
            }
            catch (Exception e)
            {
                Exception cause = e is TargetInvocationException ? e.InnerException : e;
                throw new ObjectCreationException("Error creating object '" + name + "': " + cause.Message, cause);
            }
        }

        private static Type ResolveType(XElement definition, string name)
        {
            string typeName = (string)definition.Attribute("type");
            try
            {
                return Type.GetType(typeName, true);
            }
            catch (Exception e)
            {
                throw new ObjectCreationException("Cannot load type '" + typeName + "' of object '" + name + "'", e);
            }
        }

        /// <summary>The value of a constructor-arg, property or list entry.</summary>
        private object Value(XElement element)
        {
            switch (element.Name.LocalName)
            {
                case "value": return element.Value;
                case "ref": return GetObject((string)element.Attribute("object"));
                case "object": return Create(element, (string)element.Attribute("id"), null);
                case "null": return null;
                case "list": return element.Elements().Select(Value).ToList();
            }
            if (element.Attribute("value") != null)
                return (string)element.Attribute("value");
            if (element.Attribute("ref") != null)
                return GetObject((string)element.Attribute("ref"));
            XElement child = element.Elements().FirstOrDefault();
            return child == null ? element.Value : Value(child);
        }

        private static object Construct(Type type, object[] values)
        {
            var constructors = type.GetConstructors(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance)
                .Where(c => c.GetParameters().Length == values.Length).ToList();
            // Constructors whose parameters take the values as they are come before those that need a conversion.
            ConstructorInfo constructor = constructors.FirstOrDefault(c => c.GetParameters().Select((p, i) => values[i] == null || p.ParameterType.IsInstanceOfType(values[i])).All(x => x))
                ?? constructors.FirstOrDefault();
            if (constructor == null)
                throw new ObjectCreationException(type + " has no constructor taking " + values.Length + " argument(s)", null);
            ParameterInfo[] parameters = constructor.GetParameters();
            return constructor.Invoke(values.Select((v, i) => Convert(v, parameters[i].ParameterType)).ToArray());
        }

        private static object Convert(object value, Type target)
        {
            if (value == null || target.IsInstanceOfType(value))
                return value;

            var list = value as List<object>;
            if (list != null)
            {
                Type element = target.IsArray ? target.GetElementType()
                    : target.IsGenericType ? target.GetGenericArguments()[0] : typeof(object);
                var items = list.Select(v => Convert(v, element)).ToArray();
                if (target.IsArray)
                {
                    Array array = Array.CreateInstance(element, items.Length);
                    items.CopyTo(array, 0);
                    return array;
                }
                var result = (System.Collections.IList)Activator.CreateInstance(typeof(List<>).MakeGenericType(element));
                foreach (object item in items)
                    result.Add(item);
                return result;
            }

            string text = (string)value;
            if (target == typeof(Type))
                return Type.GetType(text, true);
            if (target.IsEnum)
                return Enum.Parse(target, text, true);
            return TypeDescriptor.GetConverter(target).ConvertFromString(null, CultureInfo.InvariantCulture, text);
        }
    }
}
