// Stand-in for AppSoftware.LicenceEngine.KeyVerification.PkvKeyCheck and PkvLicenceKeyResult of
// the AppSoftware PKV licence engine (a third-party library not served here). Without the real
// engine no key can be verified, so every key is answered as not valid: the program's licence
// check stays in force and takes its own refusal path.
using AppSoftware.LicenceEngine.Common;

namespace AppSoftware.LicenceEngine.KeyVerification
{
    public enum PkvLicenceKeyResult
    {
        Valid_key,
        Key_invalid
    }

    public class PkvKeyCheck
    {
        public PkvLicenceKeyResult CheckKey(string key, KeyByteSet[] keyByteSetsToCheck, int totalKeyByteSets, string[] blackListedSeeds)
        {
            return PkvLicenceKeyResult.Key_invalid;
        }
    }
}
