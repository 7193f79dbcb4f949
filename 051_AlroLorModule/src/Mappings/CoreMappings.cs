/*
 * AutoMapper profile class whose constructor, as written, configures no type maps.
 */
using AutoMapper;

namespace AlroLor.Module.Mappings
{
    public partial class CoreMappings : Profile
    {
        public CoreMappings()
        {
        }
    }
}
