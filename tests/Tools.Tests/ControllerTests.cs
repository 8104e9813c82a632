/*
 * Runs Controller end to end on seven small reports in a temp folder and checks how they are split
 * into six batch lists and how the search results are merged. The reports and searchRPT.exe with
 * its two libraries are placed there, and the working folder is switched so the fixed paths
 * resolve inside it.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;
using Xunit;

public class ControllerTests
{
    [Fact]
    public void ReportsAreSplitIntoSixSearchesAndMergedInBatchOrder()
    {
        // Controller's paths are fixed: on this machine they are folders under the working folder,
        // where Mono finds searchRPT.exe once it is executable.
        string folder = Programs.NewFolder();
        // On Unix "Y:/..." is not a rooted path, so Combine nests it under the test folder.
        string rptRoot = Path.Combine(folder, "Y:/VISION/NET/PRG/HOST/PRG_PATH/RPT");
        string prgPath = Path.Combine(folder, "C:/Users/exampleuser/Desktop/aaa/search");
        Directory.CreateDirectory(Path.Combine(rptRoot, "sub"));
        Directory.CreateDirectory(prgPath);
        // Even-numbered reports go in the root and odd ones in sub; readme.txt sits beside them,
        // and the expected total of 7 shows it is not counted.
        for (int i = 0; i < 7; i++)
            File.WriteAllText(Path.Combine(rptRoot, i % 2 == 0 ? "" : "sub", $"R{i}.rpt"),
                $"<Report><Section name='DetailSection1' kind='Detail'><Text name='T{i}' text='HINCD {i}' /></Section></Report>");
        File.WriteAllText(Path.Combine(rptRoot, "readme.txt"), "HINCD");
        foreach (string file in new[] { "searchRPT.exe", "CrystalDecisions.dll", "Newtonsoft.Json.dll" })
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, file), Path.Combine(folder, file));
        // WaitForExit makes sure the mode is set before Controller starts any search.
        Process.Start("chmod", "+x " + Path.Combine(folder, "searchRPT.exe")).WaitForExit();
        string workingFolder = Environment.CurrentDirectory;
        Environment.CurrentDirectory = folder;
        try
        {
            Assert.StartsWith("Total files: 7, Batch size: 2", Programs.Run("Controller", "Controller"));
        }
        finally
        {
            // Restored even if Run throws, so later tests don't resolve relative paths inside this
            // temp folder.
            Environment.CurrentDirectory = workingFolder;
        }

        var batches = Enumerable.Range(0, 6).Select(i => File.ReadAllLines(Path.Combine(prgPath, $"input_batch{i}.txt"))).ToList();
        // Seven files at two per batch fill three lists, put one file in the fourth and leave the
        // last two empty.
        Assert.Equal(new[] { 2, 2, 2, 1, 0, 0 }, batches.Select(b => b.Length));
        JArray merged = JArray.Parse(File.ReadAllText(Path.Combine(prgPath, "SearchResults.json")));
        // Each report matches once, so the merged file names must follow the batch lists' order
        // exactly.
        Assert.Equal(batches.SelectMany(b => b).Select(Path.GetFileName), merged.Select(r => (string)r["FileName"]));
    }
}
