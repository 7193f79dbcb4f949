/*
 * Pairs a client id with its nullable OlaAuth integer value.
 */
namespace Intuit.Applications.FENRIZA.DatabaseService
{
    public class OlaData
    {
        public string ClientId { get; internal set; }

        public long? OlaAuth { get; internal set; }
    }
}
