/*
 * Extends the EWS ITraceListener with SetTracer, which takes an ExchangeService.
 */
using Microsoft.Exchange.WebServices.Data;

namespace AlroLor.Module
{
    public interface IEWSTraceListener : ITraceListener
    {
        void SetTracer(ExchangeService service);
    }
}
