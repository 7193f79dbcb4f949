using System;
using System.Collections.Generic;

namespace AlneBex.DMS.Factory
{
    /// <summary>
    /// Hands out one initialized manager per company id.
    /// </summary>
    public class DocManagerFactory : IDocManagerFactory
    {
        /// <summary>
        /// Static, so every factory instance shares it and managers live for the process.
        /// Dictionary is not thread-safe, so every access to it is made under a lock on the
        /// dictionary itself.
        /// </summary>
        private static readonly Dictionary<int, IDocManager> cache = new Dictionary<int, IDocManager>();
        private readonly Func<IDocManager> docManagerFactory;

        public DocManagerFactory(Func<IDocManager> docManagerFactory)
        {
            this.docManagerFactory = docManagerFactory;
        }

        public IDocManager GetOrCreate(int companyId)
        {
            lock (cache)
            {
                if (!cache.ContainsKey(companyId))
                {
                    var docManager = docManagerFactory();
                    docManager.Initialize(companyId);
                    cache.Add(companyId, docManager);
                }

                return cache[companyId];
            }
        }
    }
}
