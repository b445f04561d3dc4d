using System;
using System.IO;
using VELMETIA.Logging;
using Xunit;

public class StdOutLoggerTests
{
    [Fact]
    public void OpenSendsConsoleToTheFileAndCloseBringsItBack()
    {
        string path = Path.GetTempFileName();
        TextWriter before = Console.Out;

        Assert.True(StdOutLogger.Open(path));
        Assert.True(StdOutLogger.IsOpen);
        new StdOutLogger("t").LogMessage("into the file");
        Console.WriteLine("plain console line");
        Assert.True(StdOutLogger.Close());

        Assert.Same(before, Console.Out);
        Assert.False(StdOutLogger.IsOpen);
        string text = File.ReadAllText(path);
        Assert.Matches(@"^\[t \d{4}-\d\d-\d\d \d\d:\d\d:\d\d\] into the file", text);
        Assert.Contains("plain console line", text);
        Assert.False(StdOutLogger.Close());
    }

    [Fact]
    public void LogExceptionIndentsEachInnerExceptionOneTabDeeper()
    {
        string path = Path.GetTempFileName();
        Exception ex;
        try { throw new InvalidOperationException("outer", new IOException("middle", new Exception("inner"))); }
        catch (Exception caught) { ex = caught; }

        StdOutLogger.Open(path);
        new StdOutLogger("t").LogException("testing", ref ex);
        StdOutLogger.Close();

        string text = File.ReadAllText(path);
        Assert.Contains("'InvalidOperationException' occurred while testing.", text);
        Assert.Contains("\n\touter", text);
        Assert.Contains("\n\t\tmiddle", text);
        Assert.Contains("\n\t\t\tinner", text);
    }
}
