using System;
using System.Collections.Generic;
using Renbevia.DotNetDSI;
using Renbevia.DotNetDSI.DataEngine;

namespace Renbevia.DotNetDSIExt
{
    /// <summary>
    /// Auto Detect: A common structure used in both the template, and the
    /// in-production DataAccessObjectModel.  The purpose of this class is to
    /// contain everything which is required to appropriately execute an
    /// Advanced Expression Tree.
    /// </summary>
    public class DSIExtQueryExecutor: IQueryExecutor
    {
        #region IQueryExecutor Members

        /// <summary>
        /// The parameter metadata for the query, if any.
        /// </summary>
        public IList<ParameterMetadata> ParameterMetadata
        {
            // Always null here. There is no parameter metadata to report.
            get { return null; }
        }

        /// <summary>
        /// The results for the query, if any.
        /// </summary>
        public IList<IResult> Results
        {
            // Always null. A subclass must supply results for callers to read.
            get { return null; }
        }

        /// <summary>
        /// Cancels the query execution.
        /// </summary>
        public void CancelExecute()
        {
        }

        /// <summary>
        /// Informs the data engine that it is allowed to process the query.
        /// </summary>
        public void ClearCancel()
        {
        }

        /// <summary>
        /// Clears all data pushed by PushParamData().
        /// </summary>
        public void ClearPushedParamData()
        {
        }

        /// <summary>
        /// Executes a data engine prepared statement.
        /// </summary>
        /// <param name="contexts">The attached contexts, if any.</param>
        /// <param name="warningListener">The listener for warnings, if any.</param>
        public void Execute(ExecutionContexts contexts,
            IWarningListener warningListener)
        {

        }

        /// <summary>
        /// Lets TDSXS know that the last chuck of parameter data has been
        /// pushed.
        /// </summary>
        public void FinalizePushedParamData()
        {
        }

        /// <summary>
        /// Gives data to the execution tree executor to use when executing a
        /// pushed parameter.  PushParamData may not be followed by further
        /// pushed parameter data, as the data will be discarded when
        /// Execute is called.
        /// </summary>
        /// <param name="parameterSet">An index for the parameter.</param>
        /// <param name="value">The value of the parameter.</param>
        public void PushParamData(int parameterSet, ParameterInputValue value)
        {
        }

        #endregion

        #region IDisposable Members

        /// <summary>
        /// Cleans up any resources used by the calling DSIQueryExecutor.
        /// </summary>
        public void Dispose()
        {
            // Do nothing
        }
        #endregion


        /// <summary>
        /// If DSII is logging and the AETree occassionally doesn't get logged,
        /// for some reason DSII is trying to execute it as a query instead..
        /// logging the AETree here ensures that we log it.
        /// </summary>
        /// <param name="log"></param>
        public virtual void SetExecutionTreeLog(string log)
        {
        }
    
    }
}
