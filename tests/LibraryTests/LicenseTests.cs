/*
 * Tests run the licensing API against the real licence file of one test product, located through
 * Licensing.GetLicensePath. The tests share that path. Tests that write the file delete it in a
 * finally block, and the missing-licence test deletes it first, so no test inherits another's
 * licence. Failures from the monitor surface through the static Licensing.OnError event, which is
 * unsubscribed in finally so the handler cannot outlive its test. The serialisation test works
 * only in memory, with encrypted and plain XML.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using DraroTro.Library;
using Xunit;

// Licensing.
public class LicenseTests
{
    /// <summary>
    /// Product name that keys the licence file path in every file-based test.
    /// </summary>
    private const string Product = "Library Tests Product";

    [Fact]
    public void AControlWithoutALicenceIsReportedAndNotActivated()
    {
        // Removes any licence left by another test so the check finds none.
        File.Delete(Licensing.GetLicensePath(Product));
        Exception error = null;
        // The handler is kept in a variable so the same delegate can be removed again in finally.
        EventHandler<ExceptionEventArgs> onError = (s, e) => error = e.Exception;
        Licensing.OnError += onError;
        try
        {
            using (var form = new Form())
            {
                // The control joins a container before the container joins the form.
                var control = new Panel();
                var container = new Panel();
                // The result is discarded. The test observes only the error the check raises
                // through Licensing.OnError. The byte array and zip name are passed through as
                // given.
                new LicenseMonitor(control, Product, new byte[] { 1 }, "Redist.zip");
                container.Controls.Add(control);
                form.Controls.Add(container);
                form.Show();
                var watch = Stopwatch.StartNew();
                // Same bounded pump as in the form tests. On timeout, error stays null and the
                // later assertion fails instead of hanging.
                while (error == null && watch.ElapsedMilliseconds < 5000)
                {
                    Application.DoEvents();
                    Thread.Sleep(10);
                }
            }
        }
        finally
        {
            Licensing.OnError -= onError;
        }

        Assert.Equal(DraroTro.Library.Keys.ErrorMessages.MissingSoftwareLicense, error.Message);
        // Activation with no further data fails while no licence file exists.
        Assert.False(Licensing.ActivateProduct(Product, null, null));
    }

    [Fact]
    public void AnExpiredForeignOrUnreadableLicenceIsInvalid()
    {
        string path = Licensing.GetLicensePath(Product);
        // The licence folder may not exist yet, so it is created before SaveToFile writes into it.
        Directory.CreateDirectory(Path.GetDirectoryName(path));
        try
        {
            // Three invalid cases in turn: a validity window that ended a year ago, a licence for
            // another product, and the right product saved with false instead of true, which is
            // the unreadable case the test name refers to.
            new SoftwareLicense(Product, "1.0", "Ann", DateTime.Now.AddYears(-2), DateTime.Now.AddYears(-1)).SaveToFile(path, true);
            Assert.Equal(DraroTro.Library.Keys.ErrorMessages.InvalidSoftwareLicense, Licensing.CheckLicense(Product).Message);

            new SoftwareLicense("Other Product", "1.0", "Ann", DateTime.Now.AddDays(-1), DateTime.Now.AddYears(1)).SaveToFile(path, true);
            Assert.Equal(DraroTro.Library.Keys.ErrorMessages.InvalidSoftwareLicense, Licensing.CheckLicense(Product).Message);

            new SoftwareLicense(Product, "1.0", "Ann", DateTime.Now.AddDays(-1), DateTime.Now.AddYears(1)).SaveToFile(path, false);
            Assert.Equal(DraroTro.Library.Keys.ErrorMessages.InvalidSoftwareLicense, Licensing.CheckLicense(Product).Message);
        }
        finally
        {
            File.Delete(path);
        }
    }

    [Fact]
    public void ALicenceSurvivesEncryptionAndKnowsItsDates()
    {
        // The six-argument constructor adds a machine id. Both that id and the key set in the
        // initializer must survive the round trip.
        var license = new SoftwareLicense("P", "2.1", "Ann", "machine", new DateTime(2020, 1, 1), DateTime.Now.AddDays(1)) { LicenseKey = "KEY-1" };
        string encrypted = license.ToEncryptedXml();
        // The key must not appear as plain text in the encrypted output.
        Assert.DoesNotContain("KEY-1", encrypted);

        SoftwareLicense back = SoftwareLicense.FromEncryptedXml(encrypted);
        Assert.Equal("KEY-1", back.LicenseKey);
        Assert.Equal("machine", back.UniqueMachineId);
        Assert.False(back.HasExpired());

        // HasExpired is true both before the start date and after the end date, so both ends of
        // the window are checked.
        Assert.True(new SoftwareLicense("P", "1", "Ann", DateTime.Now.AddDays(1), DateTime.Now.AddDays(2)).HasExpired());
        Assert.True(new SoftwareLicense("P", "1", "Ann", DateTime.Now.AddDays(-2), DateTime.Now.AddDays(-1)).HasExpired());
        // Malformed XML raises the library's own parse exception rather than an XML one.
        Assert.Throws<UnableToParseSoftwareLicenseException>(() => SoftwareLicense.FromXml("<nonsense"));
    }
}
