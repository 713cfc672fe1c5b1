using System;
using System.IO;
using DeployLX.Licensing.v5;
using EVLEVAN.Licensing;
using Xunit;

namespace Activation.Tests
{
    public class ActivationTests
    {
        [Fact]
        public void CheckLicense_WithNoLicence_ReturnsNoLicenseWithTheRefusalsMessage()
        {
            var activation = new Activation();
            var refusal = Assert.Throws<NoLicenseException>(() => SecureLicenseManager.Validate(activation, typeof(Activation), null));

            ActivationReturn result = activation.CheckLicense("Norreren Dash", false);

            Assert.True(result.NoLicense);
            Assert.True(result.IsError);
            Assert.False(result.IsTrial);
            Assert.Null(result.SecureLicense);
            Assert.Equal(refusal.Message, result.ErrorMessage);
        }

        [Fact]
        public void CheckLicense_Deactivate_WithNoLicence_ReportsThereIsNothingToDeactivate()
        {
            ActivationReturn result = new Activation().CheckLicense("Designer", true);

            Assert.True(result.IsError);
            Assert.False(result.IsDeactivated);
            Assert.StartsWith("NoLicenseException: ", result.ErrorMessage);
            Assert.Contains("No licence for Activation.Activation is installed on this machine.", result.ErrorMessage);
        }
    }

    public class SerialInfoTests
    {
        [Theory]
        [InlineData("DASHM-S20261231-K7Q2", "Subscription", 2026, 12, 31)]
        [InlineData("dashp-p20300101-K7Q2", "Perpetual", 2030, 1, 1)]
        [InlineData("DASHT-T20250615", "Trial", 2025, 6, 15)]
        public void GetSerialInfoNoUser_ReadsTypeAndExpiry(string serial, string type, int year, int month, int day)
        {
            SerialInfoData info = SerialInfo.GetSerialInfoNoUser(serial);

            Assert.Equal(type, info.LicenseType);
            Assert.Equal(new DateTime(year, month, day), info.ExpirationDate);
            Assert.True(info.IsExpirationDateValid);
        }

        [Theory]
        [InlineData("DASHM-S20261331-K7Q2", "Subscription")] // month 13
        [InlineData("DASHM-S00000000-K7Q2", "Subscription")] // no date
        [InlineData("DASHM-S2026123-K7Q2", "")]              // group too short
        [InlineData("DASHM", "")]
        [InlineData(null, "")]
        public void GetSerialInfoNoUser_UnreadableDate_IsInvalidAndCountsAsExpired(string serial, string type)
        {
            SerialInfoData info = SerialInfo.GetSerialInfoNoUser(serial);

            Assert.Equal(type, info.LicenseType);
            Assert.False(info.IsExpirationDateValid);
            Assert.Equal(DateTime.MinValue, info.ExpirationDate);
        }

        [Fact]
        public void GetSerialInfoNoUser_UnknownTypeLetter_GivesNoType()
        {
            Assert.Equal("", SerialInfo.GetSerialInfoNoUser("DASHM-X20261231-K7Q2").LicenseType);
        }

        [Fact]
        public void GetSerialInfo_ReadsTheUserCountBeforeTypeAndExpiry()
        {
            SerialInfoData info = SerialInfo.GetSerialInfo("DSGNS-005-S20271130-K7Q2");
            Assert.Equal("DSGNS", info.Prefix);
            Assert.Equal(5, info.Users);
            Assert.Equal("Subscription", info.LicenseType);
            Assert.Equal(new DateTime(2027, 11, 30), info.ExpirationDate);

            // A serial without the user group doesn't read as one with it.
            info = SerialInfo.GetSerialInfo("DSGNS-S20271130-K7Q2");
            Assert.Equal(0, info.Users);
            Assert.False(info.IsExpirationDateValid);
        }

        [Theory]
        [InlineData("SALCL-2120251231-K7Q2", 21, 2025, 12, 31)]
        [InlineData("SALCL-2120251301-K7Q2", 0, 1, 1, 1)] // bad date: no version to enforce
        [InlineData("SALCL-AB20251231-K7Q2", 0, 1, 1, 1)]
        [InlineData("SALCL", 0, 1, 1, 1)]
        public void GetSerialInfo_MS_ReadsVersionAndMaintenanceExpiry(string serial, int version, int year, int month, int day)
        {
            SerialInfoData_MS info = SerialInfo.GetSerialInfo_MS(serial);

            Assert.Equal(version, info.MSVersion);
            Assert.Equal(new DateTime(year, month, day), info.MSExpDate);
        }

        [Fact]
        public void GetLicenseRequestInfo_LooksForABareFileNameBesideTheAssembly()
        {
            var data = new byte[0];
            LicenseValidationRequestInfo request = Requests.GetLicenseRequestInfo("SalesCloser.lic", data);

            Assert.Equal(Path.Combine(Path.GetDirectoryName(typeof(Requests).Assembly.Location), "SalesCloser.lic"), request.LicenseFile);
            Assert.Same(data, request.LicenseData);
            Assert.False(request.DontShowForms);
            Assert.True(Requests.GetLicenseRequestInfo("x.lic", null, true).DontShowForms);
        }
    }
}
