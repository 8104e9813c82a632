/*
 * Splits all .rpt files under a root directory into up to six batches and runs one searchRPT.exe
 * process per batch. Each process gets its batch's path-list file, the search value and a
 * per-batch JSON output path. After all processes exit, the JSON arrays are merged, in batch
 * order, into one results file.
 */
using Newtonsoft.Json.Linq;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;

class Controller
{
    static void Main(string[] args)
    {
        string searchValue = "HINCD";
        string prgPath = @"C:/Users/exampleuser/Desktop/aaa/search";
        string rootPath = "Y:/VISION/NET/PRG/HOST/PRG_PATH/RPT";
        int maxTasks = 6;
        string[] rptFiles = Directory.GetFiles(rootPath, "*.rpt", SearchOption.AllDirectories);
        // Rounding up puts every file in some batch: 20 files over 6 tasks gives 4 per batch, so
        // batches 0–4 hold all 20 and batch 5 is empty but still launched.
        int splitCount = (int)Math.Ceiling((double)rptFiles.Length / maxTasks);

        Console.WriteLine(string.Format("Total files: {0}, Batch size: {1}", rptFiles.Length, splitCount));

        List<Process> processList = new List<Process>();

        for (int i = 0; i < maxTasks; i++)
        {
            List<string> batch = rptFiles.Skip(i * splitCount).Take(splitCount).ToList();
            string batchPath = Path.Combine(prgPath, string.Format("input_batch{0}.txt", i));
            string outputPath = Path.Combine(prgPath, string.Format("SearchResults_batch{0}.json", i));

            File.WriteAllLines(batchPath, batch);

            Process p = new Process();
            p.StartInfo.FileName = "searchRPT.exe";
            p.StartInfo.Arguments = "\"" + batchPath + "\" \"" + searchValue + "\" \"" + outputPath + "\"";
            p.StartInfo.CreateNoWindow = true;
            p.StartInfo.UseShellExecute = false;
            p.Start();
            processList.Add(p);
        }

        // 모두 종료될 때까지 대기
        foreach (var p in processList)
        {
            // Every process must exit before merging, or an output file may be partial or missing.
            p.WaitForExit();
        }

        // 결과 병합
        JArray merged = new JArray();
        for (int i = 0; i < maxTasks; i++)
        {
            string path = Path.Combine(prgPath, string.Format("SearchResults_batch{0}.json", i));
            // A batch with no output file is skipped, and each output file must hold a top-level
            // JSON array.
            if (File.Exists(path))
            {
                JArray arr = JArray.Parse(File.ReadAllText(path));
                foreach (JToken item in arr)
                    merged.Add(item);
            }
        }

        string finalOut = Path.Combine(prgPath, "SearchResults.json");
        File.WriteAllText(finalOut, merged.ToString());
        Console.WriteLine("✅ DONE. Output: " + finalOut);
    }
}
