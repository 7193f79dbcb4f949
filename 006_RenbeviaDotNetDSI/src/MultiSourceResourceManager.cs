using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using System.Resources;

namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Looks up resources in added managers first, newest first, then in its own assembly, caching
    /// one resource set per culture.
    /// </summary>
    public class MultiSourceResourceManager : ResourceManager
    {
        private IList<ResourceManager> m_fallbackSources = new List<ResourceManager>();
        /// <summary>
        /// The cache is a plain Dictionary with no locking, so concurrent lookups must be
        /// serialised by the caller.
        /// </summary>
        private Dictionary<CultureInfo, ResourceSet> m_resourceSets = new Dictionary<CultureInfo, System.Resources.ResourceSet>();

        public MultiSourceResourceManager(string baseName, Assembly assembly)
            : base(baseName, assembly) { }

        public void AddResourceManager(ResourceManager resourceManager)
        {
            if (resourceManager == null)
            {
                throw new ArgumentNullException("resourceManager");
            }
            // Nesting is refused, which keeps lookups from recursing through another multi-source
            // manager.
            if (resourceManager is MultiSourceResourceManager)
            {
                throw new ArgumentException(
                    "Can't add MultiSourceResourceManager as an extra source.", "resourceManager");
            }

            // A manager already present is neither moved to the front nor re-added, and the cache
            // is left as is.
            if (!m_fallbackSources.Contains(resourceManager))
            {
                // Add in reverse order so the most recent resource manager is checked first.
                m_fallbackSources.Insert(0, resourceManager);

                // Clear the cache so any removed strings don't persist in the cache.
                m_resourceSets.Clear();
            }
        }

        public override bool IgnoreCase
        {
            set
            {
                base.IgnoreCase = value;

                // Set IgnoreCase in our fallback resource managers as well.
                foreach (var manager in m_fallbackSources)
                {
                    // The null check is redundant given AddResourceManager rejects null, but keeps
                    // the loop tolerant.
                    if (manager != null)
                    {
                        manager.IgnoreCase = value;
                    }
                }
            }
        }

        public override object GetObject(string name)
        {
            return GetObject(name, CultureInfo.CurrentUICulture);
        }

        public override object GetObject(string name, CultureInfo culture)
        {
            // First, get the string through the normal lookup.
            object outObject = base.GetObject(name, culture);
            // The second lookup uses createIfNotExists and tryParents both true, through the base
            // implementation, bypassing the cache and fallbacks.
            if (outObject == null)
            {
                // No match, so check the base manager's own resource set directly.
                ResourceSet rSet = base.InternalGetResourceSet(culture, true, true);
                if (rSet != null)
                {
                    outObject = rSet.GetObject(name);
                }
            }

            return outObject;
        }

        public override String GetString(String name)
        {
            // The cast throws if the resource exists but is not a string; a missing name returns
            // null.
            return (String)GetObject(name);
        }

        public override string GetString(string name, CultureInfo culture)
        {
            return (String)GetObject(name, culture);
        }

        protected override ResourceSet InternalGetResourceSet(CultureInfo culture, bool createIfNotExists,
                                                              bool tryParents)
        {
            // First, check if we have this resource set cached.
            ResourceSet rSet;
            // Cached by culture only; the flags of the first request decide what is cached for
            // later calls with other flags.
            if (m_resourceSets.TryGetValue(culture, out rSet))
            {
                // Cache hit.
                return rSet;
            }

            // Check our fallback sources.
            foreach (ResourceManager manager in m_fallbackSources)
            {
                try
                {
                    // The first fallback returning a set wins, even if that set lacks the
                    // requested name.
                    rSet = manager.GetResourceSet(culture, createIfNotExists, tryParents);
                    if (rSet != null)
                    {
                        // We found what we need. Cache the resource set and return from this function.
                        m_resourceSets.Add(culture, rSet);
                        return rSet;
                    }
                }
                // If no other resource files are provided, we can silently fail.
                catch (Exception)
                {
                }
            }

            // If we didn't find what we need in our fallback sources, use the default resource set.
            rSet = base.InternalGetResourceSet(culture, createIfNotExists, tryParents);
            // A null result is not cached, so later calls try all sources again.
            if (rSet != null)
            {
                // We found what we need in the default resource manager. Cache the resource set and return from this function.
                m_resourceSets.Add(culture, rSet);
            }

            return rSet;
        }
    }
}
