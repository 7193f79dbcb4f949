// Stand-in for Spring.NET's Spring.Core (not served): the exceptions that 036 catches and maps.
using System;

namespace Spring.Objects
{
    /// <summary>Base of every error raised while reading or creating configured objects.</summary>
    [Serializable]
    public class ObjectsException : Exception
    {
        public ObjectsException(string message) : base(message) { }
        public ObjectsException(string message, Exception innerException) : base(message, innerException) { }
    }
}

namespace Spring.Objects.Factory
{
    /// <summary>An object definition names a type or member that can't be made or set.</summary>
    [Serializable]
    public class ObjectCreationException : Spring.Objects.ObjectsException
    {
        public ObjectCreationException(string message, Exception innerException) : base(message, innerException) { }
    }

    /// <summary>No definition carries the name asked for.</summary>
    [Serializable]
    public class NoSuchObjectDefinitionException : Spring.Objects.ObjectsException
    {
        public NoSuchObjectDefinitionException(string name) : base("No object named '" + name + "' is defined") { }
    }
}

namespace Spring.Context
{
    /// <summary>A context can't be found or read.</summary>
    [Serializable]
    public class ApplicationContextException : Spring.Objects.ObjectsException
    {
        public ApplicationContextException(string message) : base(message) { }
        public ApplicationContextException(string message, Exception innerException) : base(message, innerException) { }
    }
}
