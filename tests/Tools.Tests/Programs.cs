using System;
using System.IO;
using System.Reflection;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>
/// Runs a tool's own Main, as its users start it, and hands back what it printed; the exit code
/// it set is kept in ExitCode, and the test host's own is put back to 0.
/// </summary>
static class Programs
{
    public static int ExitCode;

    public static string Run(string assembly, string type, params string[] args)
    {
        MethodInfo main = Assembly.Load(assembly).GetType(type)
            .GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);
        TextWriter console = Console.Out;
        var output = new StringWriter();
        Console.SetOut(output);
        try
        {
            main.Invoke(null, new object[] { args });
        }
        finally
        {
            Console.SetOut(console);
            ExitCode = Environment.ExitCode;
            Environment.ExitCode = 0;
        }
        return output.ToString();
    }

    /// <summary>A new empty folder for one test's files.</summary>
    public static string NewFolder()
    {
        string folder = Path.Combine(Path.GetTempPath(), "tools-tests-" + Guid.NewGuid().ToString("N"));
        Directory.CreateDirectory(folder);
        return folder;
    }
}
