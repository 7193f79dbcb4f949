using System;

namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// Type representing a collection of <see cref="IResult"/>s.
    /// </summary>
    public abstract class IResults : IDisposable
    {
        //=======================================================================
        // Constructors
        //=======================================================================

        protected IResults()
        {
        }

        //=======================================================================
        // Methods
        //=======================================================================

        /// <summary>
        /// The number of results available to retrieve, not including any results
        /// retrieved with <see cref="Next"/>.
        /// </summary>
        public abstract int Count { get; }


        /// <summary>
        /// Retrieves the next result in this collection, blocking until one
        /// is available.
        /// </summary>
        /// <param name="outputParamConsumer">Consumer of output parameters.</param>
        /// <returns>
        /// The next result (as a <see cref="IResult"/>), or
        /// <c>null</c> if there are no more results available.
        /// </returns>
        public abstract IResult Next(IOutputParameterConsumer outputParamConsumer);

        /// <summary>
        /// Subclasses holding resources override this; the base has nothing to release.
        /// </summary>
        public virtual void Dispose()
        {
        }
    }
}
