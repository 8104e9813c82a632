// Stand-in for the Excel interop types (Microsoft.Office.Interop.Excel), which are not served
// here and need a running Excel on Windows. It only lets GetPathApp build: nothing creates these
// objects on this machine, since Marshal.GetActiveObject cannot reach Excel under Mono.
namespace Microsoft.Office.Interop.Excel
{
    public interface Application
    {
        Workbook ActiveWorkbook { get; }
        int Hwnd { get; }
    }

    public interface Workbook
    {
        string FullName { get; }
    }
}
