/*
 * Runs Twain32.exe under mono as a separate process, feeds its standard input, and checks its exit
 * code, output streams and the TIFF it writes. Every test goes through Run, which can also set
 * environment variables such as the listed sources, the manager library path or the scan time. The
 * exit codes checked are 0 for success, 1 for cancel, 2 for a failed scan, 3 for an unknown
 * source, 4 for a missing manager and 5 for a usage error.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using Xunit;

/// <summary>
/// Runs Twain32.exe as its caller does, against the stand-in TWAIN manager and scanners.
/// </summary>
public class Twain32Tests
{
    /// <summary>
    /// Climbs five directories from the test output folder to the helper's Debug net48 build, so
    /// the helper must be built before these tests run.
    /// </summary>
    private static readonly string Helper = Path.GetFullPath(Path.Combine(
        AppDomain.CurrentDomain.BaseDirectory, "../../../../../src/bin/Debug/net48/Twain32.exe"));

    private static (int ExitCode, string Out, string Err) Run(string arguments, string input = "", params (string Name, string Value)[] environment)
    {
        // The helper path is quoted so that spaces keep it one argument, but the arguments are
        // passed as given, so callers quote multi-word source names themselves.
        var info = new ProcessStartInfo("mono", "\"" + Helper + "\" " + arguments)
        {
            UseShellExecute = false, RedirectStandardInput = true, RedirectStandardOutput = true, RedirectStandardError = true
        };
        foreach (var (name, value) in environment) info.EnvironmentVariables[name] = value;
        using (var helper = Process.Start(info))
        {
            helper.StandardInput.Write(input);
            // Closing stdin gives the helper end of input after the given text, so a read from
            // stdin cannot wait forever.
            helper.StandardInput.Close();
            // Both streams are read asynchronously before the wait, because a child that fills an
            // unread pipe would block and the 60-second wait would fail.
            var output = helper.StandardOutput.ReadToEndAsync();
            var error = helper.StandardError.ReadToEndAsync();
            Assert.True(helper.WaitForExit(60000), "Twain32.exe did not finish");
            return (helper.ExitCode, output.Result, error.Result);
        }
    }

    private static string OutFile(string name)
    {
        var path = Path.Combine(Path.GetTempPath(), "twain32-" + name + ".tif");
        // Removes any result left by an earlier run, so File.Exists checks see only this run's
        // output.
        File.Delete(path);
        return path;
    }

    [Fact]
    public void List_prints_the_managers_sources()
    {
        var result = Run("list", "", ("TWAIN_SOURCES", "Alpha;Beta*"));
        Assert.Equal(0, result.ExitCode);
        Assert.Equal(new[] { "Alpha\tStand-in", "Beta\tStand-in" }, result.Out.TrimEnd('\n').Split('\n'));
    }

    [Fact]
    public void Scan_writes_a_page_of_the_size_of_area_and_dpi()
    {
        var file = OutFile("size");
        var result = Run("scan --source \"Stand-in Flatbed\" --out " + file + " --dpi 50 --area 100,50 --brightness 20");
        Assert.Equal(0, result.ExitCode);
        // 196.85 by 98.43 pixels must come out as 197 by 98, so sizes are rounded to the nearest
        // pixel; truncation would give a width of 196.
        using (var page = new Bitmap(file))
        {
            // 100 mm x 50 mm at 50 dpi.
            Assert.Equal(197, page.Width);
            Assert.Equal(98, page.Height);
        }
    }

    [Fact]
    public void Gray_and_black_and_white_modes_give_those_pixels()
    {
        var gray = OutFile("gray");
        var bw = OutFile("bw");
        Assert.Equal(0, Run("scan --source \"Stand-in Flatbed\" --out " + gray + " --dpi 20 --mode gray").ExitCode);
        Assert.Equal(0, Run("scan --source \"Stand-in Flatbed\" --out " + bw + " --dpi 20 --mode bw").ExitCode);
        using (var grayPage = new Bitmap(gray))
        using (var bwPage = new Bitmap(bw))
        {
            // Samples every 17th column along the middle row. Gray pixels must have equal
            // channels, and black-and-white pixels must be pure white or pure black.
            for (var x = 0; x < grayPage.Width; x += 17)
            {
                var g = grayPage.GetPixel(x, grayPage.Height / 2);
                Assert.True(g.R == g.G && g.G == g.B);
                var b = bwPage.GetPixel(x, bwPage.Height / 2);
                Assert.True(b.ToArgb() == Color.White.ToArgb() || b.ToArgb() == Color.Black.ToArgb());
            }
        }
    }

    [Fact]
    public void Source_that_needs_its_window_scans_with_it_and_says_so()
    {
        var file = OutFile("ui");
        var result = Run("scan --source \"stand-in feeder\" --out " + file + " --dpi 20 --feeder");
        Assert.Equal(0, result.ExitCode);
        Assert.Equal("ui", result.Out.Trim());
        Assert.True(File.Exists(file));
        // One that cannot hide its window shows it though none was asked for.
        var shown = Run("scan --source Viewer --out " + OutFile("shown") + " --dpi 20", "", ("TWAIN_SOURCES", "Viewer+"));
        Assert.Equal(0, shown.ExitCode);
        Assert.Equal("ui", shown.Out.Trim());
    }

    [Fact]
    public void Unknown_source_and_missing_manager_have_their_exit_codes()
    {
        Assert.Equal(3, Run("scan --source Nope --out " + OutFile("nope")).ExitCode);
        Assert.Equal(4, Run("list", "", ("TWAIN_DSM", "/nonexistent/libtwaindsm.so")).ExitCode);
    }

    [Fact]
    public void Cancel_on_stdin_cancels_the_scan()
    {
        var file = OutFile("cancel");
        // The cancel line is sent while TWAIN_SCAN_MS is 10000, and the scan must then exit with 1
        // and leave no file behind.
        var result = Run("scan --source \"Stand-in Flatbed\" --out " + file, "cancel\n", ("TWAIN_SCAN_MS", "10000"));
        Assert.Equal(1, result.ExitCode);
        Assert.False(File.Exists(file));
    }

    [Fact]
    public void Bad_command_lines_give_usage_or_error()
    {
        var none = Run("");
        Assert.Equal(5, none.ExitCode);
        // Usage text goes to standard error, in German.
        Assert.StartsWith("Aufruf: Twain32.exe", none.Err);
        Assert.Equal(5, Run("scan --source X --out y --colour").ExitCode);
        // A width without a height is no usage error but a failure.
        Assert.Equal(2, Run("scan --source X --out y --area 210").ExitCode);
    }
}
