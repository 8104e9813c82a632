/*
 * Searches a list of Crystal Reports files for a piece of text and writes every match to one JSON
 * file. Main reads report paths from a list file and drops repeats. It then loads each report in
 * turn and passes it to four search methods, which walk every section and report object looking at
 * text objects, database fields, formula fields and summary fields. Each search returns its own
 * SearchResult list and sets an out flag, and the four flags decide whether the console line for
 * that report shows a hit. Results from all reports are collected in one list and serialized once
 * at the end.
 */
using System;
using System.Collections.Generic;
using CrystalDecisions.CrystalReports.Engine;
using System.IO;
using System.Linq;
using Newtonsoft.Json;

class searchRPT
{
    /// <summary>
    /// The exit code stays 0 only when every report loads and is searched without error and the
    /// JSON is written. Any failure sets it to 1 without stopping the remaining reports.
    /// </summary>
    static void Main(string[] args)
    {
        // Expects three arguments: the list file, the search text and the output path.
        if (args.Length < 3)
        {
            Console.WriteLine("Usage: searchRPT.exe listFile searchText outputJson");
            Environment.ExitCode = 1;
            return;
        }
        string listFile = args[0];
        string searchText = args[1];
        string outputFileName = args[2];

        // For every report, each flag is overwritten by its search's out parameter, so after the
        // four calls they describe the current report only. They are never reset by hand between
        // reports.
        bool foundInText = false;
        bool foundInField = false;
        bool foundInFormula = false;
        bool foundInSummary = false;
        // Holds matches from every report in the order the reports and searches run. It is
        // serialized even when empty, which gives an empty JSON array.
        List<SearchResult> searchResults = new List<SearchResult>();
        try
        {
            // ToList reads the lazy list file here, inside the try. Distinct ignores case and
            // keeps the first spelling of each path in its original order, so a report listed
            // twice as C:\a.rpt and c:\A.RPT is searched once.
            var rptFiles =
                EnumerateRptsFromListFile(listFile)
                .Distinct(StringComparer.OrdinalIgnoreCase)
                .ToList();

            // 1件ずつ処理
            foreach (var rptFilePath in rptFiles)
            {
                // A fresh ReportDocument is made for each report and released in the finally
                // below.
                ReportDocument report = new ReportDocument();
                try
                {
                    // Load throws for a file that cannot be opened; that report is marked as an
                    // error, the run goes on and the exit code tells of the failure.
                    report.Load(rptFilePath);

                    // The searches run in this order, so a report's results appear grouped as
                    // text, field, formula, then summary. The type tests in the four searches do
                    // not overlap, so one object yields at most one result.
                    searchResults.AddRange(SearchTextObjects(report, rptFilePath, searchText, out foundInText));
                    searchResults.AddRange(SearchFieldObjects(report, rptFilePath, searchText, out foundInField));
                    searchResults.AddRange(SearchFormulaFieldObjects(report, rptFilePath, searchText, out foundInFormula));
                    searchResults.AddRange(SearchSummaryFields(report, rptFilePath, searchText, out foundInSummary));

                    // ○ marks a report with at least one match, and -- marks one with none.
                    if (foundInText || foundInField || foundInFormula || foundInSummary)
                    {
                        Console.WriteLine(rptFilePath + "  -> ○");
                    }
                    else
                    {
                        Console.WriteLine(rptFilePath + "  -> --");
                    }
                }
                catch (Exception ex)
                {
                    // Results added by searches that finished before the exception stay in the
                    // list and still reach the JSON.
                    Console.WriteLine(rptFilePath + "  -> Error: " + ex.Message);
                    Environment.ExitCode = 1;
                }
                finally
                {
                    // Close and Dispose release the engine's handle on each report before the next
                    // one is loaded, also when a search throws.
                    report.Close();
                    report.Dispose();
                }
            }

            // JSONファイルとして保存
            string json = JsonConvert.SerializeObject(searchResults, Formatting.Indented);
            // This is reached only after the loop and overwrites any existing file. If the list
            // file itself cannot be read, the outer catch runs instead and no JSON is written.
            File.WriteAllText(outputFileName, json);
        }
        catch (Exception ex)
        {
            Console.WriteLine("Error" + ex.Message);
            Environment.ExitCode = 1;
        }
    }
    /// <summary>
    /// Yields entries lazily, one per line. Each line is trimmed, and blank lines and lines
    /// starting with # or // are skipped. Only entries ending in .rpt, in any case, are kept, so '
    /// report1.RPT ' yields 'report1.RPT' while 'report1.rpt.bak' is dropped.
    /// </summary>
    private static IEnumerable<string> EnumerateRptsFromListFile(string listFile)
    {
        foreach (var line in File.ReadLines(listFile))
        {
            var p = line.Trim();
            if (string.IsNullOrEmpty(p)) continue;
            if (p.StartsWith("#") || p.StartsWith("//")) continue;

            if (p.EndsWith(".rpt", StringComparison.OrdinalIgnoreCase))
                yield return p;
        }
    }
    /// <summary>
    /// Matches only TextObjects, comparing their Text with an ordinal, case-sensitive Contains.
    /// Each hit records the object's name, its whole text, its font and alignment, and both
    /// suppress flags.
    /// </summary>
    private static List<SearchResult> SearchTextObjects(ReportDocument report, string fileName, string searchText, out bool found)
    {
        List<SearchResult> results = new List<SearchResult>();
        found = false;
        foreach (CrystalDecisions.CrystalReports.Engine.Section section in report.ReportDefinition.Sections)
        {
            foreach (ReportObject reportObject in section.ReportObjects)
            {
                // Field objects backed by a formula land in this empty branch and produce nothing
                // here. They are handled by SearchFormulaFieldObjects.
                if (reportObject is FieldObject && ((FieldObject)reportObject).DataSource is FormulaFieldDefinition)
                {
                    
                }
                else if (reportObject is TextObject)
                {
                    TextObject textObject = (TextObject)reportObject;
                    if (!string.IsNullOrEmpty(textObject.Text) && textObject.Text.Contains(searchText))
                    {
                        found = true;
                        results.Add(new SearchResult
                        {
                            FileName = Path.GetFileName(fileName),
                            ItemType = "Text",
                            Item = textObject.Name,
                            FoundText = textObject.Text,
                            FontName = textObject.Font.Name,
                            Alignment = textObject.ObjectFormat.HorizontalAlignment.ToString(),
                            GroupName = section.Name,
                            GroupField = GetGroupFieldBySection(section.Name, report),
                            SuppressInSection = section.SectionFormat.EnableSuppress,
                            SuppressInItem = textObject.ObjectFormat.EnableSuppress,
                            FilePath = fileName
                        });
                    }

                }
            }
        }
        return results;
    }
    /// <summary>
    /// Matches field objects bound to a database field by looking for the search text in the data
    /// source's FormulaName. Item keeps that FormulaName, while FoundText keeps the data source's
    /// Name.
    /// </summary>
    private static List<SearchResult> SearchFieldObjects(ReportDocument report, string fileName, string searchText, out bool found)
    {
        List<SearchResult> results = new List<SearchResult>();
        found = false;
        foreach (CrystalDecisions.CrystalReports.Engine.Section section in report.ReportDefinition.Sections)
        {
            foreach (ReportObject reportObject in section.ReportObjects)
            {
                if (reportObject is FieldObject && ((FieldObject)reportObject).DataSource is DatabaseFieldDefinition)
                {
                    FieldObject fieldObject = (FieldObject)reportObject;
                    if (!string.IsNullOrEmpty(fieldObject.DataSource.FormulaName) && fieldObject.DataSource.FormulaName.Contains(searchText))
                    {
                        found = true;
                        results.Add(new SearchResult
                        {
                            FileName = Path.GetFileName(fileName),
                            ItemType = "Field",
                            Item = fieldObject.DataSource.FormulaName,
                            FoundText = fieldObject.DataSource.Name,
                            FontName = fieldObject.Font.Name,
                            Alignment = fieldObject.ObjectFormat.HorizontalAlignment.ToString(),
                            GroupName = section.Name,
                            GroupField = GetGroupFieldBySection(section.Name, report),
                            SuppressInSection = section.SectionFormat.EnableSuppress,
                            SuppressInItem = fieldObject.ObjectFormat.EnableSuppress,
                            FilePath = fileName
                        });
                    }

                }
            }
        }
        return results;
    }

    /// <summary>
    /// A formula field matches when either its formula text or its name contains the search text.
    /// FoundText is always the formula text, even when only the name matched.
    /// </summary>
    private static List<SearchResult> SearchFormulaFieldObjects(ReportDocument report, string fileName, string searchText, out bool found)
    {
        List<SearchResult> results = new List<SearchResult>();
        found = false;
        foreach (CrystalDecisions.CrystalReports.Engine.Section section in report.ReportDefinition.Sections)
        {
            foreach (ReportObject reportObject in section.ReportObjects)
            {
                if (reportObject is FieldObject)
                {
                    FieldObject fieldObject = (FieldObject)reportObject;
                    if (fieldObject.DataSource is FormulaFieldDefinition)
                    {
                        FormulaFieldDefinition formulaField = (FormulaFieldDefinition)fieldObject.DataSource;
                        if ((!string.IsNullOrEmpty(formulaField.Text) && formulaField.Text.Contains(searchText)) ||
                            (!string.IsNullOrEmpty(formulaField.Name) && formulaField.Name.Contains(searchText)))
                        {
                            found = true;
                            results.Add(new SearchResult
                            {
                                FileName = Path.GetFileName(fileName),
                                ItemType = "Formula",
                                Item = fieldObject.DataSource.FormulaName,
                                FoundText = formulaField.Text,
                                FontName = fieldObject.Font.Name,
                                Alignment = fieldObject.ObjectFormat.HorizontalAlignment.ToString(),
                                GroupName = section.Name,
                                GroupField = GetGroupFieldBySection(section.Name, report),
                                SuppressInSection = section.SectionFormat.EnableSuppress,
                                SuppressInItem = fieldObject.ObjectFormat.EnableSuppress,
                                FilePath = fileName
                            });
                        }
                    }
                }
            }
        }
        return results;
    }
    /// <summary>
    /// Matches summary fields on FormulaName only. GroupField comes from the summary's own group
    /// condition field when the summary has a group with one, and otherwise falls back to the
    /// section name. The other searches look the group up by section instead.
    /// </summary>
    private static List<SearchResult> SearchSummaryFields(ReportDocument report, string fileName, string searchText, out bool found)
    {
        List<SearchResult> results = new List<SearchResult>();
        found = false;
        foreach (CrystalDecisions.CrystalReports.Engine.Section section in report.ReportDefinition.Sections)
        {
            foreach (ReportObject reportObject in section.ReportObjects)
            {
                if (reportObject is FieldObject)
                {
                    FieldObject fieldObject = (FieldObject)reportObject;
                    if (fieldObject.DataSource is SummaryFieldDefinition)
                    {
                        SummaryFieldDefinition summaryField = (SummaryFieldDefinition)fieldObject.DataSource;
                        if (summaryField.FormulaName.Contains(searchText))
                        {
                            found = true;
                            results.Add(new SearchResult
                            {
                                FileName = Path.GetFileName(fileName),
                                ItemType = "Summary",
                                Item = fieldObject.Name,
                                FoundText = summaryField.FormulaName,
                                FontName = fieldObject.Font.Name,
                                Alignment = fieldObject.ObjectFormat.HorizontalAlignment.ToString(),
                                GroupName = section.Name,
                                GroupField = summaryField.Group?.ConditionField?.Name ?? section.Name,
                                SuppressInSection = section.SectionFormat.EnableSuppress,
                                SuppressInItem = fieldObject.ObjectFormat.EnableSuppress,
                                FilePath = fileName
                            });
                        }
                    }
                }
            }
        }
        return results;
    }
    /// <summary>
    /// Maps a section name to a group by position: group i owns GroupHeaderSection{i+1} and
    /// GroupFooterSection{i+1}. For 'GroupFooterSection2' the loop matches at i = 1 and returns the
    /// second group's condition field name. Any other section name falls through and gets a single
    /// space.
    /// </summary>
    private static string GetGroupFieldBySection(string sectionName, ReportDocument report)
    {
        for (int i = 0; i < report.DataDefinition.Groups.Count; i++)
        {
            Group group = report.DataDefinition.Groups[i];
            string expectedHeaderSectionName = $"GroupHeaderSection{i + 1}";
            string expectedFooterSectionName = $"GroupFooterSection{i + 1}";

            if (sectionName == expectedHeaderSectionName || sectionName == expectedFooterSectionName)
            {
                return group.ConditionField.Name;
            }
        }
        return " ";
    }
    /// <summary>
    /// Takes a report object but consults only the report's sections. It returns true at the first
    /// section, in order, whose suppression is enabled, and false if there is none.
    /// </summary>
    private static bool GetSectionSuppressStatus(ReportDocument report, ReportObject obj)
    {
        foreach (CrystalDecisions.CrystalReports.Engine.Section section in report.ReportDefinition.Sections)
        {
            if (section.SectionFormat.EnableSuppress)
            {
                return true;
            }
        }
        return false;
    }
}
/// <summary>
/// Holds one match, serialized by Json.NET with these property names as the JSON keys. FileName is
/// the bare file name, and FilePath is the path as written in the list file.
/// </summary>
class SearchResult
{
    public string FilePath { get; set; }
    public string FileName { get; set; }
    public string ItemType { get; set; }
    public string Item { get; set; }
    public string FoundText { get; set; }
    public string FontName { get; set; }
    public string Alignment { get; set; }
    public string GroupName { get; set; }
    public string GroupField { get; set; }
    /// <summary>
    /// SuppressInSection is the section's EnableSuppress setting and SuppressInItem is the object's
    /// own, both read from the report definition as loaded.
    /// </summary>
    public bool SuppressInSection { get; set; }
    public bool SuppressInItem { get; set; }
}
