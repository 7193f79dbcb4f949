/*
 * Limits BinaryFormatter to FileWrapper, matched by full type name whatever assembly name arrives;
 * any other type throws SerializationException, ending that transfer.
 */
using System;
using System.Runtime.Serialization;

namespace otpnetFileSystem
{
    internal sealed class FileWrapperBinder : SerializationBinder
    {
        public override Type BindToType(string assemblyName, string typeName)
        {
            if (typeName == typeof(FileWrapper).FullName)
            {
                return typeof(FileWrapper);
            }

            throw new SerializationException("Unexpected type in file transfer: " + typeName);
        }
    }
}
