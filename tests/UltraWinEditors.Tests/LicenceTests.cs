using System.ComponentModel;
using Infragistics.Win.UltraWinEditors;
using Xunit;

namespace UltraWinEditors.Tests
{
    // The two editors validate their licence in their constructors; no licence can be had here,
    // so creating either one fails with the licence provider's refusal.
    public class LicenceTests
    {
        [Fact]
        public void ColorPickerIsRefusedWithoutLicence()
        {
            Assert.Throws<LicenseException>(() => new UltraColorPicker());
        }

        [Fact]
        public void CurrencyEditorIsRefusedWithoutLicence()
        {
            Assert.Throws<LicenseException>(() => new UltraCurrencyEditor());
        }
    }
}
