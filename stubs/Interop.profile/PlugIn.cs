// Stand-in for the ProFile tax program's COM interop (Interop.profile): the plug-in contract that ProFile calls
// on a plug-in it has loaded, as the plug-in implements it.
namespace profile
{
    public interface IProfileDialog
    {
    }

    public interface IProfilePlugIn
    {
        void AppClose();
        void AppCloseQuery(ref bool CanClose);
        void AppIdle();
        void AppOpen(ref bool ShowQuickStart, ref bool Continue);
        void ClientNotification(IProfileClient ProFileClient, string FileName, string ClientID, int Action, ref int Response);
        void ExecuteAction(string AActionID, ref bool Handled);
        void FieldChangeNotification(IProfileClient ProFileClient, int UniqueID);
        int GetAboutBoxBitmap();
        void GetEncryptionType(ref int EncryptionType);
        void GetLicenseCode(ref string LicenseCode);
        void GetLicenseName(ref string LicenseName);
        IProfileDialog GetProfileDialog();
        int GetSplashBitmap();
        void Initialize();
        bool RTUNotification(IProfileClient ProFileClient, int RTUType, out string AError);
    }
}
