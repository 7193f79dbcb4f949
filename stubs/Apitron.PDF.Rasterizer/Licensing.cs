// Stand-in for the Apitron PDF Rasterizer's licensing (Apitron.Licensing). No key is accepted:
// LicenseState stays Invalid, and rendering runs as the library's evaluation mode does.
namespace Apitron.Licensing
{
    public enum LicenseState
    {
        Valid,
        Invalid
    }

    public static class License
    {
        public static LicenseState LicenseState { get; private set; } = LicenseState.Invalid;

        public static void SetLicense(string key)
        {
            LicenseState = LicenseState.Invalid;
        }
    }
}
