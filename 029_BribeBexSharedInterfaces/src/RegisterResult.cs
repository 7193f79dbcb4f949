namespace BribeBex.SharedInterfaces
{
    /// <summary>
    /// Register result.
    /// </summary>
    public class RegisterResult
    {
        /// <summary>
        /// Outcome of the registration attempt.
        /// </summary>
        public TPSDKStatus Status { get; set; }
        /// <summary>
        /// Name of the process.
        /// </summary>
        public string ProcessName { get; set; }
        /// <summary>
        /// Identifies if the app is digitally signed or not.
        /// </summary>
        public bool DigitallySigned { get; set; }
    }
}
