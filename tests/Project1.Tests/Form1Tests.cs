/*
 * Clicks the print button on a shown Form1 and checks, line by line, the command log that lands in
 * a temp file named by CDFPSK_OUT.
 */
using System;
using System.IO;
using System.Linq;
using Xunit;

public class Form1Tests
{
    [Fact]
    public void PrintClickSendsTheWholeLabelToThePrinter()
    {
        string output = Path.GetTempFileName();
        Environment.SetEnvironmentVariable("CDFPSK_OUT", output);
        var form = new Project1.Form1();
        form.Show();
        // The form is shown before the click and closed before the file is read.
        form.Command1.PerformClick();
        form.Close();

        // The TrueType line is checked up to its text, which names a maker.
        string[] lines = File.ReadAllLines(output);
        Assert.StartsWith("PTK_DrawTextTrueTypeW 80 50 40 1 \"Arial\" 0 400 0 0 0 \"AB\" \"", lines[5]);
        // The other eight lines must match exactly and in order; Where drops index 5 so both
        // sequences line up.
        Assert.Equal(new[] {
            "OpenPort 1",
            "PTK_SetDarkness 10",
            "PTK_SetPrintSpeed 4",
            "PTK_DrawBarcode 20 10 0 \"1\" 2 2 60 66 \"123456789012345678901234567890\"",
            "PTK_DrawLineOr 50 180 2 100",
            "PTK_DrawText 100 100 0 2 1 1 78 \"7777\"",
            "PTK_PrintLabel 2 1",
            "ClosePort" }, lines.Where((line, index) => index != 5));
    }
}
