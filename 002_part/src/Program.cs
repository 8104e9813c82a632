/*
 * Loads a Crystal Reports file named by the first argument and walks every section of its
 * definition in order. For each report object in a section it records a type label, name, source
 * text or formula, alignment, suppression flag and font details, then writes the list as indented
 * JSON to the path in the second argument. Each group header or footer's suppression flag is
 * stored in a dictionary just before that section's own objects are read, so those objects can
 * carry it. Any failure is printed and sets exit code 1, and the report is closed and disposed
 * either way. The helpers map alignment values to text and find sections by name.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Newtonsoft.Json;
using CrystalDecisions.CrystalReports.Engine;
using System.Linq;

class Program
{
    static void Main(string[] args)
    {
        // Both arguments are required, and they are read before the try block, so a missing one is
        // not caught by the handler below.
        string pathReport = args[0];
        string pathOutput = args[1];
        ReportDocument report = new ReportDocument();
        try
        {
            // Tải report
            report.Load(pathReport);

            List<dynamic> componentList = new List<dynamic>();
            List<dynamic> sectionList = new List<dynamic>();
            // Keyed by section name and filled only for group header and group footer sections;
            // every other section is absent and reads as not suppressed.
            Dictionary<string, bool> sectionSuppressDict = new Dictionary<string, bool>();

            // Lấy danh sách Section trước
            foreach (CrystalDecisions.CrystalReports.Engine.Section section in report.ReportDefinition.Sections)
            {
                // Read for every section, but only group sections keep it.
                bool sectionSuppress = section.SectionFormat.EnableSuppress;
                // Chỉ thêm Group Header Section và Group Footer Section vào sectionList
                if (section.Kind == CrystalDecisions.Shared.AreaSectionKind.GroupHeader ||
                    section.Kind == CrystalDecisions.Shared.AreaSectionKind.GroupFooter)
                {
                    var sectionObj = new
                    {
                        Name = section.Name,
                        Height = section.Height,
                        Suppress = sectionSuppress
                    };

                    sectionList.Add(sectionObj);

                    // Lưu vào Dictionary để kiểm tra nếu Field thuộc Section bị ẩn
                    if (!sectionSuppressDict.ContainsKey(section.Name))
                    {
                        sectionSuppressDict[section.Name] = sectionSuppress;
                    }
                }

                // Duyệt qua từng Section để lấy thông tin Field
                foreach (CrystalDecisions.CrystalReports.Engine.ReportObject reportObject in section.ReportObjects)

                {
                    // Defaults for one object: anything matching none of the type checks below is
                    // still emitted with type DatabaseField, an empty name, font size 10 and left
                    // alignment.
                    string alignment = "Left";
                    bool suppress = false;
                    float fontSize = 10;
                    bool fontBold = false;
                    bool fontItalic = false;
                    string componentType = "DatabaseField";
                    string fontName = "";
                    string componentName = "";
                    string componentValueOrigin = "";  // Đảm bảo biến này không bị xung đột
                    string componentValue = "";        // Biến chứa nội dung công thức (formulaField.Text)

                    if (reportObject is CrystalDecisions.CrystalReports.Engine.FieldObject)
                    {
                        var fieldObject = (FieldObject)reportObject;
                        alignment = GetAlignment(fieldObject.ObjectFormat.HorizontalAlignment);
                        suppress = fieldObject.ObjectFormat.EnableSuppress;
                        fontSize = fieldObject.Font.Size;
                        fontBold = fieldObject.Font.Bold;
                        fontItalic = fieldObject.Font.Italic;
                        fontName = fieldObject.Font.Name;
                        componentName = fieldObject.Name;
                        // Taken before the data source type is checked, so every field object,
                        // including summary fields, reports the data source's formula name here.
                        componentValueOrigin = fieldObject.DataSource.FormulaName;
                        if (fieldObject.DataSource is CrystalDecisions.CrystalReports.Engine.DatabaseFieldDefinition)
                        {
                            componentType = "DatabaseField";
                            // Database and formula fields use the data source name in place of the
                            // object name; a summary field keeps the object name set above.
                            componentName = fieldObject.DataSource.Name;
                        }
                        if (fieldObject.DataSource is CrystalDecisions.CrystalReports.Engine.FormulaFieldDefinition formulaField)
                        {
                            componentType = "FormulaField";
                            componentName = fieldObject.DataSource.Name;
                            // Only formula fields fill the formula text; every other type leaves
                            // this empty.
                            componentValue = formulaField.Text;
                        }
                        if (fieldObject.DataSource is CrystalDecisions.CrystalReports.Engine.SummaryFieldDefinition)
                        {
                            componentType = "SummaryField";
                        }

                    }


                    // These checks are separate ifs, not else-ifs, so an object matching more than
                    // one would end with the values of the last match.
                    if (reportObject is CrystalDecisions.CrystalReports.Engine.TextObject)
                    {
                        componentType = "TextField";
                        var textObject = (TextObject)reportObject;
                        alignment = GetAlignment(textObject.ObjectFormat.HorizontalAlignment);
                        suppress = textObject.ObjectFormat.EnableSuppress;
                        fontSize = textObject.Font.Size;
                        fontBold = textObject.Font.Bold;
                        fontItalic = textObject.Font.Italic;
                        fontName = textObject.Font.Name;
                        componentName = textObject.Name;
                        componentValueOrigin = textObject.Text;
                    }
                    if (reportObject is CrystalDecisions.CrystalReports.Engine.LineObject)
                    {
                        componentType = "LineObject";
                        var lineObject = (LineObject)reportObject;
                        alignment = GetAlignment(lineObject.ObjectFormat.HorizontalAlignment);
                        suppress = lineObject.ObjectFormat.EnableSuppress;
                        componentName = lineObject.Name;
                        // Lines, boxes and pictures have no font, so size 0 and an empty font name
                        // mark them.
                        fontSize = 0;
                        fontBold = false;
                        fontItalic = false;
                        fontName = "";
                        // The line style enum is written as its name, for example Dotted or
                        // Single.
                        componentValueOrigin = lineObject.LineStyle.ToString();


                    }
                    if (reportObject is CrystalDecisions.CrystalReports.Engine.BoxObject)
                    {
                        componentType = "BoxObject";
                        var boxObject = (BoxObject)reportObject;
                        alignment = GetAlignment(boxObject.ObjectFormat.HorizontalAlignment);
                        suppress = boxObject.ObjectFormat.EnableSuppress;
                        componentName = boxObject.Name;
                        fontSize = 0;
                        fontBold = false;
                        fontItalic = false;
                        fontName = "";
                        componentValueOrigin = boxObject.LineStyle.ToString();


                    }
                    if (reportObject is CrystalDecisions.CrystalReports.Engine.PictureObject)
                    {
                        componentType = "PictureObject";
                        var pictureObject = (PictureObject)reportObject;
                        alignment = GetAlignment(pictureObject.ObjectFormat.HorizontalAlignment);
                        suppress = pictureObject.ObjectFormat.EnableSuppress;
                        componentName = pictureObject.Name;
                        fontSize = 0;
                        fontBold = false;
                        fontItalic = false;
                        fontName = "";
                        componentValueOrigin = "";

                    }
                    // Kiểm tra nếu Field thuộc về Section bị ẩn
                    bool isSectionSuppressed = sectionSuppressDict.ContainsKey(section.Name) ? sectionSuppressDict[section.Name] : false;



                    // Anonymous type properties become JSON keys exactly as written, so
                    // valueOrigin and valueFormula stay lower-case while the others are
                    // capitalised.
                    var componentObj = new
                    {
                        Type = componentType,
                        Kind = section.Kind.ToString(),
                        Name = componentName,
                        valueOrigin = componentValueOrigin,
                        valueFormula = componentValue,
                        Section = section.Name, // Gán đúng Section
                        SectionSuppress = isSectionSuppressed,
                        Alignment = alignment,
                        Suppress = suppress,
                        FontName = fontName,
                        FontSize = fontSize,
                        FontBold = fontBold,
                        FontItalic = fontItalic,

                    };

                    componentList.Add(componentObj);
                }
            }

            // Xuất JSON
            string jsonOutput = JsonConvert.SerializeObject(componentList, Newtonsoft.Json.Formatting.Indented);
            // Overwrites any existing file at the output path.
            File.WriteAllText(pathOutput, jsonOutput);

            // Hiển thị kết quả
            Console.WriteLine("Xuất thông tin thành công: " + pathOutput);
        }
        catch (System.Exception ex)
        {
            // The message is printed and the exit code signals the failure.
            Console.WriteLine($"Lỗi: {ex.Message}");
            // Setting ExitCode rather than rethrowing lets the finally block run and the process
            // exit normally with status 1.
            Environment.ExitCode = 1;
        }
        finally
        {
            // Giải phóng
            report.Close();
            // Close runs before Dispose, and both run on success and on failure.
            report.Dispose();
        }
    }

    /// <summary>
    /// Kiểm tra xem Section có thuộc Group nào không và trả về Field của Group đó.
    /// </summary>
    static string GetGroupFieldBySection(string sectionName, ReportDocument report)
    {
        // Matches by position: group i (zero-based) is assumed to own the sections named
        // GroupHeaderSection{i+1} and GroupFooterSection{i+1}.
        for (int i = 0; i < report.DataDefinition.Groups.Count; i++)
        {
            var group = report.DataDefinition.Groups[i];

            // For i = 0 this gives GroupHeaderSection1, and group 1 gives GroupHeaderSection2.
            string expectedGroupHeader = $"GroupHeaderSection{i + 1}";
            string expectedGroupFooter = $"GroupFooterSection{i + 1}";

            if (sectionName == expectedGroupHeader || sectionName == expectedGroupFooter)
            {
                return group.ConditionField.Name;
            }
        }

        // Returned when no group matches, for example for a detail or page header section.
        return "None";
    }
    // Chuyển đổi Alignment của Crystal Reports thành Text
    static string GetAlignment(CrystalDecisions.Shared.Alignment alignment)
    {
        switch (alignment)
        {
            case CrystalDecisions.Shared.Alignment.LeftAlign:
                return "Left";
            case CrystalDecisions.Shared.Alignment.RightAlign:
                return "Right";
            case CrystalDecisions.Shared.Alignment.HorizontalCenterAlign:
                return "Center";
            default:
                // Justified and any other value also map to Left, which is the same label Main
                // uses as its default.
                return "Left";
        }
    }
    private static List<CrystalDecisions.CrystalReports.Engine.Section> GetSectionsByPrefix(ReportDocument report, string prefix, bool ascending = true)
    {
        // Multiplying the sort key by -1 gives descending order without a second branch: indices
        // 1, 3, 2 sort as 3, 2, 1 when ascending is false.
        var sections = report.ReportDefinition.Sections
            .Cast<CrystalDecisions.CrystalReports.Engine.Section>()
            .Where(s => s.Name.StartsWith(prefix))
            .OrderBy(s => ExtractSectionIndex(s.Name) * (ascending ? 1 : -1))
            .ToList();

        return sections;
    }

    // Hàm tách số phần "GroupFooterSectionX"
    private static int ExtractSectionIndex(string sectionName)
    {
        // Keeps every digit in the name wherever it appears and joins them, so
        // GroupFooterSection12 gives 12 and a name like A2B3 gives 23.
        string digits = new string(sectionName.Where(char.IsDigit).ToArray());
        if (int.TryParse(digits, out int index))
        {
            return index;
        }
        // Reached when the name has no digits or too many to fit an int; in an ascending sort this
        // value comes before every real index.
        return -1; // Không hợp lệ
    }
}
