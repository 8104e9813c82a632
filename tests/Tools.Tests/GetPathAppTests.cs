/*
 * Checks how GetPathApp's private GetLocalPathFromOneDriveUrl, reached by reflection, turns a web
 * address into a file below the sync folder named by an environment variable. Each test builds a
 * fresh sync folder holding Reports/2026 and sets exactly one of the three variables.
 */
using System;
using System.IO;
using System.Reflection;
using Xunit;

public class GetPathAppTests
{
    static string Map(string url)
    {
        return (string)Assembly.Load("GetPathApp").GetType("GetPathApp.Program")
            .GetMethod("GetLocalPathFromOneDriveUrl", BindingFlags.Static | BindingFlags.NonPublic)
            .Invoke(null, new object[] { url });
    }

    static string SyncFolder(string variable, string name)
    {
        string folder = Path.Combine(Programs.NewFolder(), name);
        Directory.CreateDirectory(Path.Combine(folder, "Reports", "2026"));
        // The variables are process-wide, so the other two are cleared to keep an earlier test's
        // folder out of this one.
        foreach (string other in new[] { "OneDriveCommercial", "OneDriveConsumer", "OneDrive" })
            Environment.SetEnvironmentVariable(other, null);
        Environment.SetEnvironmentVariable(variable, folder);
        return folder;
    }

    [Fact]
    public void AWebAddressMapsToTheFileAfterTheSyncFoldersName()
    {
        string folder = SyncFolder("OneDriveCommercial", "OneDrive - Contoso");
        File.WriteAllText(Path.Combine(folder, "Reports", "Book 1.xlsx"), "");
        // A same-named copy one level deeper shows that the address's path, not a name search,
        // picks the file.
        File.WriteAllText(Path.Combine(folder, "Reports", "2026", "Book 1.xlsx"), "");

        string local = Map("https://contoso.sharepoint.com/personal/u/OneDrive%20-%20Contoso/Reports/Book%201.xlsx");

        Assert.True(File.Exists(local));
        // %20 must come back as spaces; backslashes in the result are folded to slashes before
        // comparing.
        Assert.Equal(Path.Combine(folder, "Reports", "Book 1.xlsx"), local.Replace('\\', '/'));
    }

    [Fact]
    public void WithoutThatPathTheFileIsFoundByNameBelowTheSyncFolder()
    {
        string folder = SyncFolder("OneDrive", "OneDrive");
        File.WriteAllText(Path.Combine(folder, "Reports", "2026", "Plan.xlsx"), "");

        // Documents/Plan.xlsx does not exist below the sync folder, so the file must be found by
        // name in Reports/2026.
        Assert.Equal(Path.Combine(folder, "Reports", "2026", "Plan.xlsx"), Map("https://d.docs.live.net/abc123/Documents/Plan.xlsx"));
    }

    [Fact]
    public void WithNoLocalFileTheAddressComesBackUnchanged()
    {
        SyncFolder("OneDriveConsumer", "OneDrive");
        const string url = "https://d.docs.live.net/abc123/Documents/Missing%20Plan.xlsx";

        // The address comes back still encoded.
        Assert.Equal(url, Map(url));
    }
}
