using System;
using TeldaFen.Licensing;
using Xunit;

namespace TeldaFen.Licensing.Tests
{
    public class QLicenseManagerTests
    {
        [Fact]
        public void Initialize_WithNoLicence_LeavesTheManagerUnlicensed()
        {
            QLicenseManager.Instance.Initialize();

            Assert.False(QLicenseManager.Instance.IsLicenseActivated());
            Assert.Null(QLicenseManager.Instance.LicenseKey);
            Assert.Null(QLicenseManager.Instance.LicensePrefix);
        }

        [Fact]
        public void IsLicensed_WithNoLicence_IsFalse()
        {
            Assert.False(QLicenseManager.Instance.IsLicensed);
            Assert.False(QLicenseManager.Instance.IsActivated);
        }

        [Fact]
        public void IsTrialAndExpiry_WithNoLicence_HoldNoTrialAndNoDate()
        {
            Assert.False(QLicenseManager.Instance.IsLicensed);

            Assert.False(QLicenseManager.Instance.IsTrial);
            Assert.Equal(default(DateTime), QLicenseManager.Instance.LicenseExpirationDate);
            Assert.False(QLicenseManager.Instance.IsLicenseExpirationDateValid);
        }

        [Fact]
        public void Unregister_WithNoLicence_DeletesNothing()
        {
            bool deleted = false;
            QLicenseManager.LicenseDeletedEventHandler handler = (s, e) => deleted = true;
            QLicenseManager.Instance.LicenseDeleted += handler;
            try
            {
                QLicenseManager.Instance.Unregister();
            }
            finally
            {
                QLicenseManager.Instance.LicenseDeleted -= handler;
            }

            Assert.False(deleted);
        }
    }
}
