/*
 * Runs searchRPT's Main with a list file, a search text and an output path, and checks the console
 * lines and the JSON rows written. Orders builds one report with a TOKCD group whose objects hit
 * the text in different ways: two texts, a database field, a formula's name and two summaries, one
 * tied to the group and one not. The tests cover matching, which list lines count as reports, and
 * a report that cannot be read.
 */
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;
using Xunit;

public class SearchRptTests
{
    static string Write(string folder, string name, string text)
    {
        string path = Path.Combine(folder, name);
        File.WriteAllText(path, text);
        return path;
    }

    static string Orders(string folder) => Write(folder, "ORDERS.rpt", @"<Report>
  <Group field='TOKCD' />
  <Section name='PageHeaderSection1' kind='PageHeader'>
    <Text name='Head' text='Item HINCD' font='MS Gothic' align='RightAlign' />
  </Section>
  <Section name='GroupHeaderSection1' kind='GroupHeader' suppress='true'>
    <Text name='GroupTitle' text='HINCD by customer' suppress='true' />
    <DatabaseField name='Field1' field='HINCD' formulaName='{ORDERS.HINCD}' />
    <FormulaField name='Field2' field='HINCD_NAME' formulaName='{@HINCD_NAME}' text='Trim({ITEMS.NAME})' />
  </Section>
  <Section name='GroupFooterSection1' kind='GroupFooter'>
    <SummaryField name='Field3' field='Count' formulaName='Count ({ORDERS.HINCD})' group='1' />
    <SummaryField name='Field4' field='Count' formulaName='Count ({ORDERS.HINCD})' />
  </Section>
</Report>");

    static JArray Search(string folder, string list, string text, out string output)
    {
        // The list file goes first, then the text, then the output path; the rows are read back
        // whatever Main printed.
        output = Programs.Run("searchRPT", "searchRPT", Write(folder, "list.txt", list), text, Path.Combine(folder, "out.json"));
        return JArray.Parse(File.ReadAllText(Path.Combine(folder, "out.json")));
    }

    [Fact]
    public void ListedReportsAreSearchedAndEveryMatchWritten()
    {
        string folder = Programs.NewFolder();
        string orders = Orders(folder);
        string other = Write(folder, "OTHER.rpt", "<Report><Section name='DetailSection1' kind='Detail'><Text name='T' text='none' /></Section></Report>");

        JArray found = Search(folder, orders + "\n" + other + "\n", "HINCD", out string output);

        // Each listed report prints one line, the found mark when it has matches and the dash when
        // not; OTHER adds no rows.
        Assert.Equal(new[] { orders + "  -> ○", other + "  -> --" }, output.Split('\n').Select(l => l.TrimEnd('\r')).Where(l => l != ""));
        Assert.Equal(new[] { "Text", "Text", "Field", "Formula", "Summary", "Summary" }, found.Select(r => (string)r["ItemType"]));
        // Alignment keeps the enum name RightAlign here, and GroupName is the section's name.
        Assert.Equal(("ORDERS.rpt", orders, "Head", "Item HINCD", "MS Gothic", "RightAlign", "PageHeaderSection1", false),
            ((string)found[0]["FileName"], (string)found[0]["FilePath"], (string)found[0]["Item"], (string)found[0]["FoundText"],
             (string)found[0]["FontName"], (string)found[0]["Alignment"], (string)found[0]["GroupName"], (bool)found[0]["SuppressInSection"]));
        Assert.Equal(("{ORDERS.HINCD}", "HINCD"), ((string)found[2]["Item"], (string)found[2]["FoundText"]));
        Assert.Equal(("Field3", "Count ({ORDERS.HINCD})"), ((string)found[4]["Item"], (string)found[4]["FoundText"]));
        // The group field comes from the section's name, or from a summary's own group.
        Assert.Equal(" ", (string)found[0]["GroupField"]);
        // GroupHeaderSection1 pairs with the first Group, so its text gets TOKCD; both suppress
        // flags come from the section and object attributes.
        Assert.Equal(("TOKCD", true, true), ((string)found[1]["GroupField"], (bool)found[1]["SuppressInSection"], (bool)found[1]["SuppressInItem"]));
        Assert.Equal("TOKCD", (string)found[4]["GroupField"]);
        // A summary without a group falls back to the section's name itself.
        Assert.Equal("GroupFooterSection1", (string)found[5]["GroupField"]);
    }

    [Fact]
    public void AFormulaMatchesByNameAloneAndReportsItsBody()
    {
        string folder = Programs.NewFolder();

        // The body Trim({ITEMS.NAME}) lacks "_NAME", so only the formula's name can match.
        JArray found = Search(folder, Orders(folder), "_NAME", out _);

        Assert.Single(found);
        Assert.Equal(("Formula", "{@HINCD_NAME}", "Trim({ITEMS.NAME})"),
            ((string)found[0]["ItemType"], (string)found[0]["Item"], (string)found[0]["FoundText"]));
    }

    [Fact]
    public void OnlyReportLinesOfTheListAreReadOnce()
    {
        string folder = Programs.NewFolder();
        string orders = Orders(folder);
        // A blank line, two comment lines and a non-report file are skipped; the padded path and
        // the copy differing only in letter case both name ORDERS, yet only one output line is
        // expected.
        string list = string.Join("\n", "", "# " + orders, "// " + orders, Path.Combine(folder, "notes.txt"), "  " + orders + "  ", orders.ToLower().Replace("orders.rpt", "ORDERS.RPT"));

        Search(folder, list, "HINCD", out string output);

        Assert.Equal(orders + "  -> ○", output.Trim());
    }

    [Fact]
    public void AReportThatCannotBeReadIsMarkedAndTheOthersStillWritten()
    {
        string folder = Programs.NewFolder();
        string missing = Path.Combine(folder, "missing.rpt");

        JArray found = Search(folder, missing + "\n" + Orders(folder), "HINCD", out string output);

        // Output keeps list order: the failed report first, ORDERS last.
        Assert.StartsWith(missing + "  -> Error: ", output);
        Assert.EndsWith("ORDERS.rpt  -> ○", output.TrimEnd());
        Assert.Equal(6, found.Count);
        // Main leaves exit code 1 after the failure, which Run keeps before resetting the host's.
        Assert.Equal(1, Programs.ExitCode);
    }
}
