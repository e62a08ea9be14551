Imports System.Text.RegularExpressions

''' <summary>
''' Print Configuration: the report and its paging, printed to the CUPS PDF printer (PDFs in ~/PDF).
''' </summary>
Public Class PrintTests

    <Fact>
    Public Sub Configuration_report_is_printed_whole_page_by_page()
        Dim pdfFolder = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")
        Dim before = If(IO.Directory.Exists(pdfFolder), IO.Directory.GetFiles(pdfFolder), New String() {})
        Ui.Run(Sub()
                   Ui.configure_offline(3)
                   Dim pages = 0
                   Dim lastPageEnds = False
                   Dim countPage = Sub(sender As Object, e As Drawing.Printing.PrintPageEventArgs)
                                       pages += 1
                                       lastPageEnds = Not e.HasMorePages
                                   End Sub
                   AddHandler MVConfig.PrintMVConfig.PrintPage, countPage
                   Dim dialog = MVConfig.PrintDialogMVConfig
                   Ui.click_when_shown(Function() GetType(PrintDialog).GetField("accept_button", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dialog))
                   MVConfig.PrintConfigurationToolStripMenuItem.PerformClick()
                   RemoveHandler MVConfig.PrintMVConfig.PrintPage, countPage
                   Assert.Equal("Print complete", MVConfig.txtConfigStatus.Text)
                   Assert.StartsWith("Meter Configuration", PrintStr)
                   Assert.Contains("PD6088" & vbTab & "Software ID: SFTPD6", PrintStr)
                   Assert.Contains("Display Intensity:" & vbTab & "6", PrintStr)
                   Assert.Contains("PV 1 Scale Count:" & vbTab & "2", PrintStr)
                   ' One page is far too short for the report; the last page ends the job.
                   Assert.True(pages > 1, pages & " pages")
                   Assert.True(lastPageEnds)
                   MVConfig.Visible = False
               End Sub)
        ' Every line of the report stands whole in the PDF, in order: none lost at a page break.
        Dim printed As List(Of String) = Nothing
        Dim deadline = Date.Now.AddSeconds(60)
        Do While printed Is Nothing AndAlso Date.Now < deadline
            Threading.Thread.Sleep(500)
            Dim pdf = If(IO.Directory.Exists(pdfFolder), IO.Directory.GetFiles(pdfFolder).Except(before).FirstOrDefault(), Nothing)
            If pdf IsNot Nothing Then printed = pdf_lines(pdf)
        Loop
        Assert.NotNull(printed)
        Dim at = 0
        For Each line In PrintStr.Split(ChrW(10)).Select(AddressOf squeeze).Where(Function(text) text <> "")
            at = printed.IndexOf(line, at)
            Assert.True(at >= 0, "Not in the PDF: " & line)
            at += 1
        Next
    End Sub

    ''' <summary>
    ''' The lines of a complete PDF as pdftotext lays them out, or Nothing while it is being written.
    ''' </summary>
    Private Shared Function pdf_lines(ByVal pdf As String) As List(Of String)
        Dim info As New ProcessStartInfo("pdftotext", "-layout """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using reader = Process.Start(info)
            Dim text = reader.StandardOutput.ReadToEnd()
            reader.WaitForExit()
            If reader.ExitCode <> 0 Then Return Nothing
            Return text.Split(ChrW(10)).Select(AddressOf squeeze).ToList()
        End Using
    End Function

    ''' <summary>
    ''' A line without its tabs and spaces (a tab stop can leave none in the PDF's text), and with
    ''' ligatures ("ﬁ") as letters.
    ''' </summary>
    Private Shared Function squeeze(ByVal line As String) As String
        Dim letters = Regex.Replace(line, "[\uFB00-\uFB04]", Function(ligature) {"ff", "fi", "fl", "ffi", "ffl"}(AscW(ligature.Value) - &HFB00))
        Return Regex.Replace(letters, "\s+", "")
    End Function

End Class
