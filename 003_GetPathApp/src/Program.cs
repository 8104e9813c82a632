/*
 * Prints the full path of the active workbook in the Excel window that has focus, or an empty line
 * when that window is not Excel or its workbook cannot be read. Main first checks the foreground
 * window's title, then attaches to the running Excel through COM and compares Excel's main window
 * handle with the foreground handle before reading the workbook's FullName. When FullName is a web
 * URL, GetLocalPathFromOneDriveUrl maps it to a file under the folders named by the OneDrive
 * environment variables.
 */
using Excel = Microsoft.Office.Interop.Excel;
using System;
using System.Runtime.InteropServices;
using System.Text;

namespace GetPathApp
{
    class Program
    {
        // Win32 API - Get Foreground Window
        [DllImport("user32.dll")]
        static extern IntPtr GetForegroundWindow();
        [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        static extern int GetWindowText(IntPtr hWnd, StringBuilder lpString, int nMaxCount);

        static void Main(string[] args)
        {
            Console.OutputEncoding = System.Text.Encoding.UTF8;
            Excel.Application xlApp = null;

            try
            {
                // 1. Check if the current foreground window is Excel
                IntPtr hwnd = GetForegroundWindow();
                if (hwnd == IntPtr.Zero) return;

                StringBuilder sb = new StringBuilder(256);
                // Titles longer than 255 characters are cut off before the "excel" check;
                // lowercasing makes that check case-insensitive.
                GetWindowText(hwnd, sb, 256);
                string title = sb.ToString().ToLower();

                // Exit immediately if the title doesn't suggest Excel
                if (!title.Contains("excel"))
                {
                    Console.WriteLine("");
                    return;
                }

                // 2. Attach to the running Excel instance
                xlApp = (Excel.Application)Marshal.GetActiveObject("Excel.Application");

                // With no workbook open, nothing at all is printed, not even an empty line.
                if (xlApp != null && xlApp.ActiveWorkbook != null)
                {
                    // 3. Double check: does the found Excel process match the active window handle?
                    // This prevents grabbing a hidden/background instance of Excel.
                    if (xlApp.Hwnd == (int)hwnd)
                    {
                        string fullPath = xlApp.ActiveWorkbook.FullName;
                        // Workbooks stored in the cloud report an http(s) address as FullName
                        // instead of a disk path.
                        if (fullPath.StartsWith("http")) fullPath = GetLocalPathFromOneDriveUrl(fullPath);
                        Console.WriteLine(fullPath);
                    }
                    else
                    {
                        Console.WriteLine("");
                    }
                }
            }
            catch
            {
                // Suppress errors silently
                Console.WriteLine("");
            }
            finally
            {
                // 4. Mandatory COM Cleanup (Prevents ghost Excel processes)
                if (xlApp != null)
                {
                    Marshal.ReleaseComObject(xlApp);
                }
                // Collecting and waiting for finalizers lets the COM wrappers created by the
                // property reads above be released too, not just xlApp.
                GC.Collect();
                GC.WaitForPendingFinalizers();
            }
        }

        static string GetLocalPathFromOneDriveUrl(string url) {
            // Unescaping turns %20 into spaces, and backslashes let URL segments line up with
            // local folder names.
            string decodedUrl = Uri.UnescapeDataString(url).Replace('/', '\\');
            string[] envVars = new[] { Environment.GetEnvironmentVariable("OneDriveCommercial"), Environment.GetEnvironmentVariable("OneDriveConsumer"), Environment.GetEnvironmentVariable("OneDrive") };

            // Try 1: Relative Path
            foreach (var envVar in envVars) {
                if (string.IsNullOrEmpty(envVar)) continue;
                string folderName = System.IO.Path.GetFileName(envVar);
                int index = decodedUrl.IndexOf(folderName, StringComparison.OrdinalIgnoreCase);
                if (index != -1) {
                    // For example, with envVar C:\Sync\OneDrive and a URL containing
                    // \OneDrive\Docs\a.xlsx, the remainder Docs\a.xlsx gives
                    // C:\Sync\OneDrive\Docs\a.xlsx.
                    string path = System.IO.Path.Combine(envVar, decodedUrl.Substring(index + folderName.Length).TrimStart('\\'));
                    if (System.IO.File.Exists(path)) return path;
                }
            }

            // Try 2: Brute Force
            string fileName = System.IO.Path.GetFileName(decodedUrl);
            foreach (var envVar in envVars) {
                if (string.IsNullOrEmpty(envVar)) continue;
                // When several folders hold the same file name, the first path GetFiles returns is
                // used; exceptions from the search reach Main's catch.
                var matches = System.IO.Directory.GetFiles(envVar, fileName, System.IO.SearchOption.AllDirectories);
                if (matches.Length > 0) return matches[0];
            }

            // With no match, the URL is printed unchanged.
            return url;
        }
    }
}
