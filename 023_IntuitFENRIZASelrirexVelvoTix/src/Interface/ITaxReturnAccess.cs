/*
 * A COM contract for tax returns, each named by a client number and a module character. Returns
 * can be added, copied, opened and closed, deleted, fetched singly or in lists, and exchanged as
 * JSON. The list queries take an IStringList of selected fields, and the bulk existence and lookup
 * methods answer through an IStringDictionary.
 */
using Intuit.FENRIZA.Selrirex.VelvoTix.Interface.Core;
using System.Runtime.InteropServices;

namespace Intuit.FENRIZA.Selrirex.VelvoTix.Interface
{
    [ComVisible(true)]
    [InterfaceTypeAttribute(ComInterfaceType.InterfaceIsDual)]
    [GuidAttribute("A9578485-BB86-4455-BDB4-4BA084CD397E")]
    public interface ITaxReturnAccess
    {
        /// <summary>
        /// GetDefaultFields returns the IDefaultFields type this method takes.
        /// </summary>
        ITaxReturn AddTaxReturn(string clientNumber, string moduleChar, IDefaultFields defaultFields);

        void AddTaxReturns(ITaxReturnList ITaxReturns, string moduleChar);

        bool DoesTaxReturnExist(string clientNumber, string moduleChar);

        ITaxReturn GetTaxReturnByClientNumber(string clientNumber, string moduleChar);

        ITaxReturnList GetTaxReturnsByClientNumbers(IStringList clientNumbers, string moduleChar);

        ITaxReturnList GetAllTaxReturnsByModuleChar(string moduleChar, IStringList selectedFields);

        ITaxReturn GetNewTaxReturn(string moduleChar);

        IDefaultFields GetDefaultFields();        

        IStringList GetStringList();

        /// <summary>
        /// OpenTaxReturn and CloseTaxReturn take the same client number and module, so each open
        /// can be matched by a close.
        /// </summary>
        ITaxReturn OpenTaxReturn(string clientNumber, string moduleChar);
        void CloseTaxReturn(string clientNumber, string moduleChar);

        /// <summary>
        /// Unlike CopyTaxReturn, this requires useNewTaxReturnID to be given.
        /// </summary>
        ITaxReturn AddTaxReturnByDataModel(ITaxReturn sourceTaxReturn, bool useNewTaxReturnID);

        void DeleteTaxReturnByClientNumber(string clientNumber, string moduleChar);

        void DeleteTaxReturnsByClientNumbers(IStringList clientNumbers, string moduleChar);

        /// <summary>
        /// useNewTaxReturnID defaults to false when it is left out.
        /// </summary>
        ITaxReturn CopyTaxReturn(ITaxReturn sourceTaxReturn, string destClientNumber, bool useNewTaxReturnID = false);

        /// <summary>
        /// Takes no arguments, so it works on state held by the implementation; CleanResources has
        /// the same shape.
        /// </summary>
        void SaveCachedTaxReturns();

        ITaxReturn AddTaxReturnByJSON(string taxReturnJSON, string clientNumber, string moduleChar);

        string GetTaxReturnJSONByClientNumber(string clientNumber, string moduleChar);

        ITaxReturnList GetAllTaxReturnsWithoutTransactionsByModuleChar(string moduleChar, IStringList selectedFields);        

        /// <summary>
        /// Maps tax return ids back to client numbers in bulk; GetClientNumber does the same for
        /// one id.
        /// </summary>
        IStringDictionary GetClientNumbers(IStringList taxReturnIDs, string moduleChar);

        string GetClientNumber(string taxReturnID, string moduleChar);

        IKiddieClientList GetKiddieClientNumbers(string parentClientNumber, string moduleChar);

        int GetNextAutoClientNumber(string moduleChar);

        void CleanResources();

        IFormApplLookupList GetAllFormApplLookups(string moduleChar);

        int GetTaxReturnsCountByModuleChar(string moduleChar);

        ITaxReturnList GetTaxReturnList();

        /// <summary>
        /// Takes the current list and a saved return, and returns a list.
        /// </summary>
        ITaxReturnList UpdateTaxReturnListWithSavedTaxReturn(ITaxReturnList curTaxReturnList, ITaxReturn savedTaxReturn);

        ITaxReturnList GetSelectedTaxReturnsByModuleChar(IStringList clientNumbers, string moduleChar, IStringList selectedFields);

        /// <summary>
        /// A bulk existence check keyed by client number; the method below does the same by tax
        /// return id.
        /// </summary>
        IStringDictionary DoesTaxReturnExistByClientNumberList(IStringList clientNumbers, string moduleChar);

        IStringDictionary DoesTaxReturnExistUsingTaxReturnID(IStringList taxReturnIDs, string moduleChar);
    }

}
