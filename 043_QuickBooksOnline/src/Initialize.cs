/*
 * Performs one-time start-up: it registers the two AutoMapper profiles and loads the client id and
 * secret. A static flag makes repeated calls do nothing.
 */
using AutoMapper;
using QuickBooksOnline.Helpers;
using QuickBooksOnline.Mappings;

namespace QuickBooksOnline
{
    public static class Initialize
    {
        /// <summary>
        /// Not synchronized. Set only after both steps return, so if either throws, the next call
        /// runs them again.
        /// </summary>
        public static bool initialized = false;

        public static void InitializeAll()
        {
            if (!initialized)
            {
                InitializeAutoMapper();
                Constants.SetClientIDAndClientSecret();
                initialized = true;
            }
        }

        private static void InitializeAutoMapper()
        {
            Mapper.Initialize(cfg =>
            {
                cfg.AddProfile<OTToQBOMappingProfile>();
                cfg.AddProfile<QBOToOTMappingProfile>();
            });
        }
    }
}
