/*
 * A client-bound error message with text, and an empty connection test message. Both use
 * Transport-prefixed labels.
 */
using System;

namespace AlneBex.ServiceModel.Transport.ToClient
{
    [Serializable]
    [MessageLabel("Transport.IXTEVEXError")]
    public class IXTEVEXErrorMessage
    {
        public string Message { get; set; }
    }

    [Serializable]
    [MessageLabel("Transport.TestIXTEVEXConnection")]
    public class TestIXTEVEXConnectionMessage
    {
    }
}
