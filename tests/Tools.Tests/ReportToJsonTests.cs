/*
 * Runs RptToJson's Main on a small XML report and checks the JSON array it writes: one entry per
 * report object, in section order and then object order within each section. One test checks what
 * each object type maps to; the other checks that a missing report prints the error and writes no
 * output file.
 */
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;
using Xunit;

public class ReportToJsonTests
{
    /// <summary>
    /// One group on TOKCD, which pairs with GroupHeaderSection1 and GroupFooterSection1; the report
    /// header and group header are suppressed, the footer is not.
    /// </summary>
    const string Report = @"<Report>
  <Group field='TOKCD' />
  <Section name='ReportHeaderSection1' kind='ReportHeader' suppress='true'>
    <Text name='Title' text='Orders' align='HorizontalCenterAlign' font='MS Gothic' size='14' bold='true' />
    <Picture name='Logo' align='RightAlign' />
  </Section>
  <Section name='GroupHeaderSection1' kind='GroupHeader' suppress='true'>
    <DatabaseField name='Field1' field='TOKCD' formulaName='{ORDERS.TOKCD}' font='Arial' size='9' italic='true' suppress='true' />
    <FormulaField name='Field2' field='Amount' formulaName='{@Amount}' text='{ORDERS.QTY} * 2' align='Justified' />
  </Section>
  <Section name='GroupFooterSection1' kind='GroupFooter'>
    <SummaryField name='Field3' field='Sum of ORDERS.QTY' formulaName='Sum ({ORDERS.QTY})' group='1' font='Arial' size='8' />
    <Line name='Line1' lineStyle='SingleLine' font='Arial' />
    <Box name='Box1' lineStyle='DashLine' />
  </Section>
</Report>";

    static JArray Convert(string report)
    {
        string folder = Programs.NewFolder();
        File.WriteAllText(Path.Combine(folder, "r.rpt"), report);
        // Main takes the input and output paths, and what it prints must name the output file.
        string output = Programs.Run("RptToJson", "Program", Path.Combine(folder, "r.rpt"), Path.Combine(folder, "r.json"));
        Assert.Contains("r.json", output);
        return JArray.Parse(File.ReadAllText(Path.Combine(folder, "r.json")));
    }

    [Fact]
    public void EachReportObjectBecomesOneEntry()
    {
        JArray entries = Convert(Report);

        Assert.Equal(new[] { "TextField", "PictureObject", "DatabaseField", "FormulaField", "SummaryField", "LineObject", "BoxObject" },
            entries.Select(e => (string)e["Type"]));
        JToken title = entries[0];
        // HorizontalCenterAlign is expected as Center, and a text object's valueOrigin is its
        // text.
        Assert.Equal(("ReportHeader", "Title", "Orders", "ReportHeaderSection1", "Center", "MS Gothic", 14f, true),
            ((string)title["Kind"], (string)title["Name"], (string)title["valueOrigin"], (string)title["Section"],
             (string)title["Alignment"], (string)title["FontName"], (float)title["FontSize"], (bool)title["FontBold"]));
        JToken field = entries[2];
        // A database field reports its definition's field name rather than the object name Field1,
        // with formulaName as valueOrigin; SectionSuppress comes from the suppressed group header.
        Assert.Equal(("TOKCD", "{ORDERS.TOKCD}", true, true, true),
            ((string)field["Name"], (string)field["valueOrigin"], (bool)field["Suppress"], (bool)field["FontItalic"], (bool)field["SectionSuppress"]));
        JToken line = entries[5];
        Assert.Equal(("Line1", "SingleLine", "", 0f), ((string)line["Name"], (string)line["valueOrigin"], (string)line["FontName"], (float)line["FontSize"]));
        Assert.Equal("DashLine", (string)entries[6]["valueOrigin"]);
        // Formula fields take the definition's name and body; summaries keep the object's name.
        Assert.Equal(("Amount", "{@Amount}", "{ORDERS.QTY} * 2", "Left"),
            ((string)entries[3]["Name"], (string)entries[3]["valueOrigin"], (string)entries[3]["valueFormula"], (string)entries[3]["Alignment"]));
        Assert.Equal(("Field3", "Sum ({ORDERS.QTY})"), ((string)entries[4]["Name"], (string)entries[4]["valueOrigin"]));
        // Only group sections report their suppression: the suppressed report header does not.
        Assert.False((bool)entries[0]["SectionSuppress"]);
        // This summary sits in the group footer, which carries no suppress attribute.
        Assert.False((bool)entries[4]["SectionSuppress"]);
    }

    [Fact]
    public void AMissingReportPrintsTheError()
    {
        string folder = Programs.NewFolder();

        string output = Programs.Run("RptToJson", "Program", Path.Combine(folder, "none.rpt"), Path.Combine(folder, "out.json"));

        // Loading the missing file fails; Main must print the error instead of throwing, and leave
        // no output file.
        Assert.StartsWith("Lỗi: ", output);
        Assert.False(File.Exists(Path.Combine(folder, "out.json")));
    }
}
