using System;
using System.Runtime.Serialization;

namespace otpnet.Remoting.Core
{
    [DataContract]
    public class RemoteResult
    {
        public static readonly RemoteResult Empty = new RemoteResult();

        [DataMember]
        public byte[] Value { get; set; }
        [DataMember]
        public string ErrorType { get; set; }
        [DataMember]
        public byte[] Error { get; set; }

        public MethodResult Unpack() 
        {
            Exception e = null;
            try { e = Helpers.Deserialize(Helpers.Decompress(Error)) as Exception; }
            catch (Exception) { }

            return new MethodResult(ErrorType, e);
        }
        public MethodResult<T> Unpack<T>()
        {
            var value = (T)(Helpers.Deserialize(Helpers.Decompress(Value)) ?? default(T));
            Exception e = null;
            try { e = Helpers.Deserialize(Helpers.Decompress(Error)) as Exception; }
            catch (Exception) { }

            return new MethodResult<T>(value, ErrorType, e);
        }
    }
}
