// Stand-in for AppSoftware.LicenceEngine.Common.KeyByteSet of the AppSoftware PKV licence
// engine (a third-party library not served here). Holds one key byte and its three
// generator parameters, as License.cs builds it.
namespace AppSoftware.LicenceEngine.Common
{
    public class KeyByteSet
    {
        public int KeyByteNo { get; private set; }
        public byte KeyByteA { get; private set; }
        public byte KeyByteB { get; private set; }
        public byte KeyByteC { get; private set; }

        public KeyByteSet(int keyByteNo, byte keyByteA, byte keyByteB, byte keyByteC)
        {
            KeyByteNo = keyByteNo;
            KeyByteA = keyByteA;
            KeyByteB = keyByteB;
            KeyByteC = keyByteC;
        }
    }
}
