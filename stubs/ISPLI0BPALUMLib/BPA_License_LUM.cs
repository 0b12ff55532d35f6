// Stand-in for the client of the LUM licence server (ISPLI0BPALUMLib), which cannot be had here.
// A licence server's stand-in always refuses: every call answers 1001, no licence server found.
namespace ISPLI0BPALUMLib
{
    public class BPA_License_LUM
    {
        const int NoLicenseServerFound = 1001;

        public void GrantLicense(string product, ref int errorNumber)
        {
            errorNumber = NoLicenseServerFound;
        }

        public void ReleaseLicense(string product, ref int errorNumber)
        {
            errorNumber = NoLicenseServerFound;
        }
    }
}
