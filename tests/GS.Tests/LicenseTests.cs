using Xunit;

namespace GS.Tests
{
    /// <summary>
    /// The licence checks of License: no key and no stored licence gets through.
    /// </summary>
    public class LicenseTests
    {
        [Fact]
        public void Activation_refuses_a_key_that_the_key_check_does_not_accept()
        {
            Assert.Equal("0", License.License.isValidAttivazione("A1B2C3D4E5F60718293A4B5C6D7E", "GSTEST", "1"));
        }

        [Fact]
        public void Recesso_gate_stays_closed_without_a_stored_licence()
        {
            Assert.Equal(0m, License.License.Validagg("GSTESTNOLICENCE", "1"));
        }
    }
}
