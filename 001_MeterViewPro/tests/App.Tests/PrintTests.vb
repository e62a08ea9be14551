''' <summary>
''' Print Configuration: the report and its paging, printed to the CUPS PDF printer.
''' </summary>
Public Class PrintTests

    <Fact>
    Public Sub Configuration_report_is_printed_page_by_page()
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
    End Sub

End Class
