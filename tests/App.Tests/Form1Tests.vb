''' <summary>
''' Clicks the form's print button once and checks the exact printer command sequence it produces,
''' read back line by line from a temporary file whose path is passed through an environment
''' variable.
''' </summary>
Public Class Form1Tests
    <Fact>
    Public Sub PrintClickSendsTheWholeLabelToThePrinter()
        Dim output As String = Path.GetTempFileName()
        ' Set before the click so the printer commands are written to this file.
        Environment.SetEnvironmentVariable("CDFPSK_OUT", output)
        Dim form As Project1.Form1 = Project1.Form1.DefInstance
        ' PerformClick does nothing unless the button can be selected, so the form is shown first.
        form.Show()
        form.Command1.PerformClick()
        form.Close()

        ' Each expected line is one command with space-separated arguments and quoted strings,
        ' compared in order: port and label setup first, then drawing, PrintLabel, ClosePort.
        Assert.Equal(New String() {
            "OpenPort 255",
            "PTK_SetDarkness 10",
            "PTK_SetPrintSpeed 4",
            "PTK_SetLabelHeight 600 16 0 0",
            "PTK_SetLabelWidth 800",
            "PTK_DrawRectangle 58 15 3 555 312",
            "PTK_PcxGraphicsDel ""PCX""",
            "PTK_PcxGraphicsDownload ""PCX"" ""logo.pcx"" 144",
            "PTK_DrawPcxGraphics 80 20 ""PCX""",
            "PTK_DrawBarcode 300 23 0 ""1"" 2 2 50 66 ""123456789""",
            "PTK_DrawLineOr 58 100 500 3",
            "PTK_DrawTextTrueTypeW 80 120 40 0 ""Arial"" 1 400 0 0 0 ""A1"" ""TrueTypeFont""",
            "PTK_DrawText 80 168 0 3 1 1 78 ""Internal Soft Font""",
            "PTK_DrawBar2D_Pdf417 80 210 400 300 0 0 3 7 10 2 0 0 ""1234567890""",
            "PTK_DrawBar2D_QR 420 120 180 180 0 3 2 0 0 ""Sample Printing Works""",
            "PTK_DrawTextTrueTypeW 80 260 19 0 ""Arial"" 1 700 0 0 0 ""A3"" ""Use different id_name for different Truetype font objects""",
            "PTK_PrintLabel 1 1",
            "ClosePort"}, File.ReadAllLines(output))
    End Sub
End Class
