using System;
using System.Collections.Generic;
using System.Runtime.Serialization;
using CommonHelper.Helper;
using CommonHelper.License;
using Xunit;

namespace CommonHelper.Tests
{
    public class CommonHelperJobsTests
    {
        private const string LicenseXml =
            "<License><LicenseInfo><Company>A &amp; B</Company><Version>4.0</Version><CreateDate>01.02.2020</CreateDate>" +
            "<CreatedBy>sales</CreatedBy><ProductType>Freeware</ProductType><ExpireDays>30</ExpireDays>" +
            "<vMaintenanceEnd>31.12.2030</vMaintenanceEnd></LicenseInfo><LicenseHash>" + "QUJD" + "</LicenseHash></License>";

        [Fact]
        public void ConnectionStringPasswordIsHiddenAndRestored()
        {
            const string plain = "Data Source=db01;Initial Catalog=env;User ID=sa;Password=p@ss;";
            string stored = ConnectionHelper.EncryptConnectionString(plain);
            Assert.DoesNotContain("p@ss", stored);
            Assert.StartsWith("Data Source=db01;Initial Catalog=env;User ID=sa;Password=", stored);
            Assert.Equal(plain, ConnectionHelper.DecryptConnectionString(stored));
            Assert.Equal("Data Source=db01;Initial Catalog=env;User ID=sa;;", ConnectionHelper.ConnectionStringWithoutPwd(plain));
            Assert.Equal("Server=db01;", ConnectionHelper.ConnectionStringWithoutPwd("Server=db01; Password=p@ss"));
        }

        [Fact]
        public void PasswordTextIsReadBackOnlyAsTheTypeAskedFor()
        {
            List<Guid> ids = new List<Guid> { Guid.NewGuid() };
            Exception ex = null;
            string text = CryptoHelper.EncryptWithPassword(null, ids, typeof(List<Guid>), "secret");
            Assert.Equal(ids, CryptoHelper.DecryptWithPassword(null, text, typeof(List<Guid>), ref ex, "secret"));
            Assert.Null(ex);

            text = CryptoHelper.EncryptWithPassword(null, new Version(1, 2), typeof(Version), "secret");
            Assert.Null(CryptoHelper.DecryptWithPassword(null, text, typeof(List<Guid>), ref ex, "secret"));
            Assert.IsType<SerializationException>(ex);
        }

        [Fact]
        public void GuidColumnIsReadFromDataRow()
        {
            System.Data.DataTable table = new System.Data.DataTable();
            table.Columns.Add("GroupId", typeof(Guid));
            Guid id = Guid.NewGuid();
            Assert.Equal(id, Helper.Helper.GetGuidFromDataRow(table.Rows.Add(id), "GroupId"));
        }

        [Fact]
        public void LicenceAndItsTimeBombAreRead()
        {
            LicenseClass license = LicenseHandler.readLicense(LicenseXml);
            Assert.Equal("A & B", license.Company);
            Assert.Equal(ProductType.Freeware, license.ProdLicType);
            Assert.True(license.IsTimeBombed);
            Assert.Equal(2030, license.MaintenanceEnd.Year);
            Assert.Contains("PlugInRDP.dll", license.PlugInDlls);

            Assert.Null(LicenseHandler.GetTimeBombInfoFromLicense(LicenseXml));
            DateTime install = new DateTime(2024, 5, 1, 0, 0, 0, DateTimeKind.Utc);
            string withBomb = LicenseHandler.SetTimeBombInfoToLicense(LicenseXml, new TimeBomb(install.Ticks, install.AddDays(3).Ticks));
            TimeBomb bomb = LicenseHandler.GetTimeBombInfoFromLicense(withBomb);
            Assert.Equal(install, bomb.InstallDate);
            Assert.Equal(3, bomb.LastLogonDate.Subtract(bomb.InstallDate).Days);
        }

        [Fact]
        public void LicenceWithoutValidSignatureIsRefused()
        {
            bool accepted;
            try
            {
                accepted = LicenseHandler.verifyLicense(LicenseXml);
            }
            catch (Exception)
            {
                accepted = false;
            }
            Assert.False(accepted);
        }
    }
}
