namespace AlneBex.Client.Transport
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Runtime.Serialization;

    using ServiceModel.Transport;

    /// <summary>
    /// Lets a packet hold only what transport messages are made of: the classes of the service model,
    /// and of the framework's types only primitives, enums, strings, Guid and the lists and dictionaries
    /// (with their default comparers) of these.
    /// </summary>
    internal sealed class TransportMessageBinder : SerializationBinder
    {
        private static readonly Type[] Collections =
            {
                typeof(List<>), typeof(Dictionary<,>), typeof(KeyValuePair<,>),
                EqualityComparer<string>.Default.GetType().GetGenericTypeDefinition(),
                EqualityComparer<TransportClientType>.Default.GetType().GetGenericTypeDefinition()
            };

        public override Type BindToType(string assemblyName, string typeName)
        {
            var type = Type.GetType(typeName + ", " + assemblyName);
            if (type != null && IsAllowed(type))
            {
                return type;
            }

            throw new SerializationException("Unexpected type in transport message: " + typeName);
        }

        private static bool IsAllowed(Type type)
        {
            if (type.IsArray) return IsAllowed(type.GetElementType());
            if (type.Assembly == typeof(TransportMessage).Assembly) return true;
            if (type.IsGenericType)
                return Collections.Contains(type.GetGenericTypeDefinition()) && type.GetGenericArguments().All(IsAllowed);
            return type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(Guid);
        }
    }
}
