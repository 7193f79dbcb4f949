namespace Renbevia.DotNetDSI
{
    /// <summary>
    /// Defines the various prompt dialog types that can be displayed by an @PROD! driver.
    /// </summary>
    public enum PromptType
    {
        /// <summary>
        /// Displays a prompt allowing the user to update optional and required connection settings.
        /// </summary>
        PROMPT_OPTIONAL_AND_REQUIRED,

        /// <summary>
        /// Displays a prompt allowing the user to update required connection settings only.
        /// </summary>
        PROMPT_REQUIRED
    }
}
