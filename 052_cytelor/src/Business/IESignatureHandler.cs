/*
 * Declares download of an e-signature document as a stream, by its id.
 */
using System.IO;

namespace cytelor.Business
{
    public interface IESignatureHandler
    {
        Stream Download(int esigID);
    }
}
