using AutoMapper;

namespace OTAPI.Module.Mappings
{
		public partial class ApiCoreMappings : Profile
		{
				/// <summary>
				/// Defines no maps, so this profile adds nothing to mapper configuration.
				/// </summary>
				public ApiCoreMappings()
				{
				}
		}
}
