using System;
using AutoMapper;

namespace AlroLor.Module.Mappings
{
    public partial class CoreMappings : Profile
    {
        /// <summary>A picture as the database row gives it as text (base 64, quoted as LINQ to SQL writes binary values).</summary>
        private static byte[] ConvertToByteArray(string image)
        {
            return Convert.FromBase64String(image.Trim('"'));
        }

        /// <summary>The database's ID of the state an Exchange address names by its abbreviation; 0 when none does.</summary>
        private static int GetStateIDFromCAbbrev(string stateAbbreviation)
        {
            return string.IsNullOrEmpty(stateAbbreviation) ? 0 : OMXUtility.TryGetStateByString(stateAbbreviation);
        }
    }
}
