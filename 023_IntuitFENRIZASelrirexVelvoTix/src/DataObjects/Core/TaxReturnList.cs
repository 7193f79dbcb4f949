/*
 * List of ITaxReturn exposed as ITaxReturnList; it hands the list's own enumerator to the
 * non-generic interface and adds a lookup by client number.
 */
namespace Intuit.FENRIZA.Selrirex.VelvoTix.DataObjects.Core
{
    using System.Collections;
    using System.Collections.Generic;

    using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;

    public class TaxReturnList : List<ITaxReturn>, ITaxReturnList
    {
        IEnumerator ITaxReturnList.GetEnumerator()
        {
            return (IEnumerator)this.GetEnumerator();
        }

        /// <summary>
        /// Returns the index of the first entry whose ClientNumber equals the argument, or -1; ?.
        /// skips null entries, except that a null argument matches them.
        /// </summary>
        public int IndexOf(string clientNumber)
        {
            return this.FindIndex(x => x?.ClientNumber == clientNumber);
        }
    }
}
