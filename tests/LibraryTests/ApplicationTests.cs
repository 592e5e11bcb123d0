using System;
using System.IO;
using DraroTro.Library;
using Xunit;

// Log, registry settings and application information.
public class ApplicationTests
{
    [Fact]
    public void LogWritesToTheConsoleOutsideSilentMode()
    {
        Assert.Equal(eMode.Normal, Config.Mode);
        var output = new StringWriter();
        TextWriter console = Console.Out;
        // Console.Out is restored in the finally block so a failing Log.Add cannot leave later
        // tests writing into this StringWriter.
        Console.SetOut(output);
        try
        {
            Log.Add("first entry");
        }
        finally
        {
            Console.SetOut(console);
        }
        Assert.Contains("first entry", output.ToString());
    }

    [Fact]
    public void SettingsAreSavedPerCompanyAndApplication()
    {
        // The GUID suffix gives every run a new application key, so values left by earlier runs
        // cannot satisfy the assertions.
        string application = "LibraryTests" + Guid.NewGuid().ToString("N");
        Registry.SaveSetting("DraroTroTests", application, "Colour", "Blue");
        Assert.Equal("Blue", Registry.GetSetting("DraroTroTests", application, "Colour"));
        Assert.Equal("", Registry.GetSetting("DraroTroTests", application, "Missing"));
        Assert.Equal("", Registry.GetSetting("DraroTroTests", "NoSuchApplication", "Colour"));
    }

    [Fact]
    public void ApplicationInformationComesFromTheCallingAssembly()
    {
        Assert.Equal("LibraryTests", AssemblyInfo.ProductName);
        Assert.Equal("LibraryTests", MyApplication.CompanyName);
        Assert.StartsWith("Copyright © LibraryTests ", MyApplication.Copyright);
    }
}
