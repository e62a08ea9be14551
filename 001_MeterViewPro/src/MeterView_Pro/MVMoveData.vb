' Moves each channel's scale table between the configuration screens and an Excel workbook, and
' builds a plain-text report of the meter configuration for printing. excel_out writes one block
' per enabled PV or math channel: a title row, a "DecPt=" row, a header row and one numbered row
' per scale point. excel_in reads blocks in that same layout back into the dgvScale grids, the
' ActiveData2 entries and the decimal-place boxes. Both start Excel through COM, accept only
' certain version strings, and release their COM objects through NAR and forced garbage collection
' before quitting Excel. PrintConfig walks PrintList in order, carrying section state from one
' entry to the next, and accumulates the report in PrintStr before showing the print dialog.
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Office.Interop

Namespace MeterView_Pro
Module MVMoveData

    ''' <summary>
    ''' Report text assembled by PrintConfig. The first assignment in PrintConfig replaces any
    ''' earlier contents, so each call starts a fresh report.
    ''' </summary>
    Public PrintStr As String

    Public HeaderStr As String

    Public Const MA_SCALE As Integer = 1
    Public Const V_SCALE As Integer = 2

    ''' <summary>
    ''' Imports scale tables from a workbook the user picks. Each block it finds overwrites one
    ''' channel's grid rows and its ActiveData2 scale entries. The same row positions excel_out
    ''' produces are required: a title, then "DecPt=" on the next row, then a header row, then
    ''' points numbered from 1 in column A.
    ''' </summary>
    Public Sub excel_in()
        Dim ExcelFile As String
        Dim MeasureStr As String
        Dim WrtString As String
        Dim WrkSheet As Excel.Worksheet
        Dim WrkBook As Excel.Workbook
        Dim MyXls As Excel.Application
        Dim MyRange As Excel.Range 'Create Excel Range Object
        Dim ExcelExtension As String
        Dim MeterTypeStr As String

        Dim PVNum As Integer         'Which PV It is
        Dim DPea As Byte          'Decimal Place before Display
        Dim DPef As Byte          'Decimal Place of Float
        Dim StartReg As Integer
        Dim TrueScaleCount As Integer
        Dim ScanDtReg As Integer
        Dim Part As Byte
        Dim valueF As Single                  'value temporary
        Dim RowCount As Integer               'Current row
        Dim ScaleIDIndex As Integer
        Dim ScanTypeIndex As Integer
        Dim MaxScaleArray As Integer     'The maximum possible number of rows in the output array
        Dim ColIdx As Integer
        Dim UpInputString As Boolean
        Dim DispString As String
        Dim ExcelVer As String

        'Test for excel installed in computer
        '************************************
        MyXls = New Excel.Application
        ExcelVer = MyXls.Application.Version

        Call write_com_log_string("Excel Ver " & ExcelVer & " open for inport", "Excel")
        ' Only version strings containing "11.0", "12.0" or "14.0" pass. For example, "15.0"
        ' contains none of them, so the user sees the error, Excel is quit and released, and no
        ' file dialog appears.
        If ((InStr(ExcelVer, "11.0") = 0) And (InStr(ExcelVer, "12.0") = 0) And (InStr(ExcelVer, "14.0") = 0)) Then
            Call write_com_log_string("Excel Ver Error", "Excel")
            frmActStat.action_status("Error - Excel 2003 or later required", 0)
            ' The two collect-and-wait rounds let finalizers of runtime callable wrappers run
            ' before Quit, so no wrapper still holds the Excel process.
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            'Detach From Excel
            MyXls.Quit()
            'Release com Object
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(MyXls)
            Exit Sub
        End If

        ' The extension is "xls" only when the version contains "11.0". For "12.0" or "14.0" it
        ' becomes "xlsx", so the file pattern follows the running Excel.
        ExcelExtension = "xls"      '2003
        If InStr(ExcelVer, "11.0") = 0 Then
            ExcelExtension = "xlsx"     '2007
        End If
        'Select the spreadsheet file
        '****************************
        MeterTypeStr = MeterTypeArray(MVStartup.cboMeterType.SelectedIndex).PrivLabelName
        ' The dialog pattern matches only names ending in the meter's label in braces. For a label
        ' ABC under version 12.0 the pattern is "*{ABC}.xlsx", which matches the default name
        ' excel_out suggests.
        ExcelFile = "*{" & MeterTypeArray(MVStartup.cboMeterType.SelectedIndex).PrivLabelName & "}." & ExcelExtension
        MVStartup.OpenFileDialog1.Title = "Read Excel Data File"
        MVStartup.OpenFileDialog1.InitialDirectory = Application.StartupPath & "\Meter Data"
        MVStartup.OpenFileDialog1.FilterIndex = 1
        MVStartup.OpenFileDialog1.RestoreDirectory = True
        MVStartup.OpenFileDialog1.Filter = MeterTypeStr & "|" & ExcelFile
        MVStartup.OpenFileDialog1.FileName = ""

        ' A cancelled dialog sets the status text and jumps to the end without opening any
        ' workbook.
        If MVStartup.OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            MVStartupState.LastExcelFile = MVStartup.OpenFileDialog1.FileName
            ExcelFile = MVStartup.OpenFileDialog1.FileName
        Else
            MVConfig.txtConfigStatus.Text = "Excel file dialog error"
            GoTo EndRead
        End If

        If File.Exists(MVStartup.OpenFileDialog1.FileName) Then
            MVConfig.txtConfigStatus.Text = "Loading Excel scales"

            ' Only the sheet named "Sheet1" is read. A workbook without a sheet of that name makes
            ' this indexer raise.
            WrkBook = MyXls.Workbooks.Open(MVStartup.OpenFileDialog1.FileName)
            WrkSheet = WrkBook.Worksheets("Sheet1")

            MyRange = WrkSheet.Cells(1, 1)
            StartReg = 1

            ' There is one pass per possible channel: MaxPV PV channels plus MAXMATHCHAN math
            ' channels. A pass ends the whole load early when no further title row is found.
            For TrueScaleCount = 0 To MaxPV - 1 + MAXMATHCHAN

                '******************************************************************************************************************
                'Excel format - 'PV1' title (PV name with 1 based index)
                'Repeat the format 20 times
                '*******************************************************************************************************************
                Part = 0
                ' Scans column A across eleven rows, from StartReg to StartReg plus 10, for the
                ' next title. The upper bound is fixed when the loop starts. Exit For leaves
                ' StartReg on the title row. For the first block this window covers rows 1 to 11,
                ' so the title excel_out puts in row 7 is found after the date and meter-type
                ' rows.
                For StartReg = StartReg To StartReg + 10
                    MyRange = WrkSheet.Cells(StartReg, 1)
                    WrtString = MyRange.Value
                    ' A VB string compared with Nothing is also equal for an empty string, so both
                    ' empty cells and blank text are passed over.
                    If WrtString = Nothing Then
                        Continue For
                    End If
                    If WrtString.Contains("PV") Then
                        ' "PV 3" yields "3" after the first three characters, so PVNum is 2. A
                        ' math title such as "Math 1" keeps the text after five characters and
                        ' adds MAXPVCHAN - 1, so Math 1 lands on index MAXPVCHAN, right after the
                        ' PV channels.
                        PVNum = CInt(CDbl(WrtString.Substring(3)) - 1)
                        Part = 1
                        Exit For
                    ElseIf WrtString.Contains("Math") Then
                        PVNum = CInt(CDbl(WrtString.Substring(5)) + (MAXPVCHAN - 1))
                        Part = 1
                        Exit For
                    End If
                Next StartReg
                ' If no title appears in the window, the load counts as finished. This happens
                ' after the last block, or at once for a sheet that has no titles.
                If Part <> 1 Then
                    MVConfig.txtConfigStatus.Text = "Excel scale load complete"
                    Exit For
                End If

                ' The row right after the title must hold "DecPt=". Any other content or an empty
                ' cell stops the load with a format error.
                StartReg += 1 'put in the first place if starting at PV1
                MyRange = WrkSheet.Cells(StartReg, 1)
                WrtString = MyRange.Value
                If WrtString = Nothing Then
                    MVConfig.txtConfigStatus.Text = "Excel file format error"
                    Exit For
                ElseIf WrtString = "DecPt=" Then
                    ' Column 3 holds the display decimal places and column 2 the float decimal
                    ' places, as excel_out writes them.
                    MyRange = WrkSheet.Cells(StartReg, 3)               'Decimal Place before LeLo text
                    ' The decimal-place cells convert implicitly to Byte because Option Strict is
                    ' off. A non-numeric cell raises here.
                    DPea = MyRange.Value
                    MyRange = WrkSheet.Cells(StartReg, 2)               'Decimal Place after LeLo text
                    DPef = MyRange.Value
                    Part = 2
                Else
                    MVConfig.txtConfigStatus.Text = "Excel file format error"
                    Exit For
                End If
                ' Skips the header row and requires the first point number to be 1. The comparison
                ' is late-bound, so a numeric cell holding 1 also passes.
                StartReg += 2
                MyRange = WrkSheet.Cells(StartReg, 1)
                WrtString = MyRange.Value
                If WrtString = Nothing Then
                    MVConfig.txtConfigStatus.Text = "Excel file format error"
                    Exit For
                ElseIf MyRange.Value = "1" Then
                    Part = 3
                Else
                    MVConfig.txtConfigStatus.Text = "Excel file format error"
                    Exit For
                End If

                ' RowCount is the zero-based point number. It indexes both the grid row and the
                ' offset into this channel's ActiveData2 scale entries.
                RowCount = 0

                UpInputString = False
                ' Channels have three layouts. PV1 and PV2 have their own count entries and use
                ' MAX_SCALECNT as the gap between the display and input blocks. PVs 3 to 16 (PVNum
                ' 2 to 15) take consecutive pairs after "PV3 Scale" with a gap of MAX_SCALECNT -
                ' 4. Math channels take pairs after "Math1 Scale" with a gap of MAX_SCALECNT - 24.
                ' For example, PVNum 5 starts at the "PV3 Scale" index plus 6.
                ScaleIDIndex = get_data_array_index("ScaleCount")
                If PVNum = 0 Then
                    ScanDtReg = ActiveData2(ScaleIDIndex + PVNum).StrValue
                    ColIdx = get_data_array_index("PV1 Scale")
                    MaxScaleArray = MAX_SCALECNT
                ElseIf PVNum = 1 Then
                    ScanDtReg = ActiveData2(ScaleIDIndex + PVNum).StrValue
                    ColIdx = get_data_array_index("PV2 Scale")
                    MaxScaleArray = MAX_SCALECNT
                ElseIf PVNum < 16 Then
                    ScanDtReg = 2
                    ColIdx = get_data_array_index("PV3 Scale") + ((PVNum - 2) * 2)
                    MaxScaleArray = MAX_SCALECNT - 4
                Else
                    ScanDtReg = 2
                    ColIdx = get_data_array_index("Math1 Scale") + ((PVNum - 16) * 2)
                    MaxScaleArray = MAX_SCALECNT - 24
                End If
                ' NoControlFix stays True only while the grid and data entries are refilled. It is
                ' cleared after the rows on every path that does not raise.
                NoControlFix = True

                'Clear the data grid to refill for this PV
                '*****************************************************************************
                dgvScale(PVNum).Rows.Clear()

                ' Reads at most MAX_SCALECNT point rows. The late-bound test treats an empty point
                ' cell as 0, so the first blank row in column A ends the table and leaves StartReg
                ' on that blank row, where the next title search begins.
                For StartReg = StartReg To StartReg + MAX_SCALECNT - 1
                    MyRange = WrkSheet.Cells(StartReg, 1)
                    If MyRange.Value = 0 Then
                        Exit For
                    End If
                    WrtString = MyRange.Value
                    MyRange = WrkSheet.Cells(StartReg, 3)
                    MeasureStr = MyRange.Value
                    ' Column C goes to the base entry and to grid cell 1. Column B goes to
                    ' the entry MaxScaleArray further on and to grid cell 0. excel_out writes them
                    ' back in that order. With FeetInchForm 0, a value with a comma is taken as
                    ' feet and inches and converted to a decimal first.
                    If ActiveData2(ColIdx + RowCount).FeetInchForm = 0 Then
                        If MeasureStr.Contains(",") Then
                            ' The converted value comes back as text and is parsed with CSng. A
                            ' result that is not numeric raises here.
                            MeasureStr = convert_feet_to_decimal(MeasureStr, ColIdx + RowCount)
                            valueF = CSng(MeasureStr)
                        Else
                            valueF = MyRange.Value
                        End If

                        ' The display-column value is re-formatted with the block's display
                        ' decimal places before it is stored, so the stored text follows the DecPt
                        ' row rather than how the cell was typed.
                        MeasureStr = get_format_string(DPea, valueF)

                        'store scale values in the data
                        ActiveData2(ColIdx + RowCount).StrValue = MeasureStr
                    Else
                        ' A feet/inch channel takes a plain decimal or the feet,inch,fraction text
                        ' that excel_out wrote for it.
                        valueF = If(MeasureStr.Contains(","), CSng(convert_feet_to_decimal(MeasureStr, ColIdx + RowCount)), MyRange.Value)

                        MeasureStr = get_format_string(DPea, valueF)

                        'store scale values in the data
                        ActiveData2(ColIdx + RowCount).StrValue = MeasureStr

                        ' The grid shows the feet/inch form, while ActiveData2 keeps the decimal
                        ' text formatted just above.
                        MeasureStr = convert_decimal_to_feet(MeasureStr, ColIdx + RowCount)
                        ' Marks that a feet/inch conversion happened, which leaves this channel's
                        ' decimal-place boxes unchanged after the rows.
                        UpInputString = True
                    End If

                    MyRange = WrkSheet.Cells(StartReg, 2)
                    ' Column B, the input value, converts implicitly to Single. A blank or
                    ' non-numeric cell raises here.
                    valueF = MyRange.Value

                    ScanTypeIndex = get_data_array_index("Scan Data Type")
                    ' Only a scan data type of "2" keeps the float decimal places for the input
                    ' value. Any other type formats it with zero decimals.
                    If ActiveData2(ScanTypeIndex + PVNum).StrValue = "2" Then
                        DispString = get_format_string(DPef, valueF)
                    Else
                        DispString = get_format_string(0, valueF)
                    End If
                    'store scale values in the data
                    ActiveData2(ColIdx + RowCount + MaxScaleArray).StrValue = DispString

                    ' Grid cell 0 gets the input (column B) and cell 1 the display (column C).
                    ' excel_out writes cell 0 to column 2 and cell 1 to column 3, so a save
                    ' followed by a load keeps both in place.
                    dgvScale(PVNum).Rows.Add(DispString, MeasureStr)
                    ' The row header shows the point number exactly as read from column A.
                    dgvScale(PVNum).Rows(RowCount).HeaderCell.Value = WrtString

                    RowCount += 1
                Next StartReg
                ' Only PV1 and PV2 have a stored point count. The other channels have no count
                ' entry here, so their count is not written back.
                If PVNum < 2 Then
                    ActiveData2(ScaleIDIndex + PVNum).StrValue = CStr(RowCount)
                End If
                NoControlFix = False

                ' DPfromExcel is raised only around these two assignments. A decimal-place value
                ' outside a box's item range makes its SelectedIndex assignment raise.
                If UpInputString = False Then
                    DPfromExcel = True
                    cboDispDP(PVNum).SelectedIndex = DPea
                    cboFloatDP(PVNum).SelectedIndex = DPef
                    DPfromExcel = False
                End If
            Next TrueScaleCount
            ' Release order: range, sheet, a forced collection, workbook close and release, the
            ' Workbooks collection, then Quit and the application itself. The workbook closes
            ' without saving, because it was only read.
            NAR(MyRange)
            NAR(WrkSheet)
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()
            WrkBook.Close(False)
            NAR(WrkBook)
            MyXls.Workbooks.Close()
            NAR(MyXls.Workbooks)
            'Detach From Excel
            MyXls.Quit()
            'EXCEL Release com Object
            NAR(MyXls)
        Else
            MVConfig.txtConfigStatus.Text = "Excel file name error"
        End If

EndRead:
    End Sub

    ''' <summary>
    ''' Exports the scale table of every enabled channel to a new workbook, then asks where to save
    ''' it. The layout it writes is the one excel_in expects, so a saved file can be loaded back.
    ''' </summary>
    Public Sub excel_out()
        ' Used only as the byte argument for the log call in the catch below.
        Dim ScratchBuff(3) As Byte

        Dim WrkSheet As Excel.Worksheet
        Dim WrkBook As Excel.Workbook
        Dim MyXls As Excel.Application
        Dim MyRange As Excel.Range 'Create Excel Range Object
        Dim ExcelExtension As String
        Dim ExcelVer As String
        Dim ExcelFile As String
        Dim DPef As Byte
        Dim DPea As Byte
        Dim RowIndex As Integer
        Dim mIndex As Integer
        Dim PVRow As Integer
        Dim PVCol As Integer

        'Test for excel installed in computer
        '************************************
        Try
            ' With throwOnError set to True, an unregistered Excel ProgID raises here. A missing
            ' Excel is therefore reported before any COM object is created.
            Type.GetTypeFromProgID("Excel.Application", True)
        Catch ex As System.Exception
            'excel was not found
            Dim strErr As String = ex.Message
            frmActStat.action_status("Excel is not installed", 0)
            Exit Sub
        End Try

        Try
            MyXls = New Excel.Application
            ExcelVer = MyXls.Application.Version
            Call write_com_log_string("Excel Ver " & ExcelVer & " open for export", "Excel")
            ' Same version rule as excel_in: only strings containing "11.0", "12.0" or "14.0"
            ' pass.
            If ((InStr(ExcelVer, "11.0") = 0) And (InStr(ExcelVer, "12.0") = 0) And (InStr(ExcelVer, "14.0") = 0)) Then
                Call write_com_log_string("Excel Ver " & ExcelVer & " Error", "Excel")
                frmActStat.action_status("Error - Excel 2003 or later required", 0)
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
                'Detach From Excel
                MyXls.Quit()
                'Release com Object
                System.Runtime.InteropServices.Marshal.FinalReleaseComObject(MyXls)
                Exit Sub
            End If

            ExcelExtension = "xls"      '2003
            If InStr(ExcelVer, "11.0") = 0 Then
                ExcelExtension = "xlsx"     '2007
            End If

            ' Turning alerts off keeps Excel prompts, such as an overwrite confirmation on SaveAs,
            ' from blocking the export.
            MyXls.DisplayAlerts = False

            WrkBook = MyXls.Workbooks.Add
            WrkSheet = WrkBook.ActiveSheet
        Catch exp As Exception
            'Error
            Call write_com_log(ScratchBuff, exp.Message, 1)

            Dim strErr As String = exp.Message
            frmActStat.action_status("Excel " & strErr, 0)
            Exit Sub
        End Try

        ' Rows 2 and 3 hold the date and meter type, so the first channel block starts at row 7.
        ' mIndex is the one-based point number written in column A and restarts at 1 for each
        ' channel.
        RowIndex = 7
        mIndex = 1

        'Start the comments
        '*********************************************************************************
        MyRange = WrkSheet.Range("A2:C2")
        ' Merge(True) merges each row of the range across columns A to C, so the text in column A
        ' can spill across all three.
        MyRange.Merge(True)
        WrkSheet.Cells(2, 1) = "Date: " & Format(Now, "MM/dd/yyyy")
        MyRange = WrkSheet.Range("A3:C3")
        MyRange.Merge(True)
        WrkSheet.Cells(3, 1) = "Meter Type " & MVStartup.cboMeterType.Text

        Dim TrueScaleCount As Integer
        Dim enabled As Boolean
        ' Channels below MAXPVCHAN follow their enable checkbox, and math channels follow
        ' MathChanEnabled. Disabled channels get no block, so excel_in only ever sees enabled
        ' ones.
        For TrueScaleCount = 0 To MaxPV - 1 + MAXMATHCHAN
            If TrueScaleCount < MAXPVCHAN Then
                enabled = chkPVEnable(TrueScaleCount).Checked
            Else
                enabled = MathChanEnabled(TrueScaleCount - MAXPVCHAN)
            End If
            If Not enabled Then
                Continue For
            End If

            MyRange = WrkSheet.Range("A" & RowIndex & ":C" & RowIndex)
            MyRange.Merge(True)
            If TrueScaleCount < MAXPVCHAN Then
                ' "PV " plus the one-based number. excel_in strips the first three characters to
                ' get it back, so "PV 1" returns to channel 0.
                WrkSheet.Cells(RowIndex, 1) = "PV " & CStr(TrueScaleCount + 1)
            Else
                ' Math titles number from 1 after the PV channels. excel_in adds MAXPVCHAN - 1 to
                ' this number to rebuild the channel index.
                WrkSheet.Cells(RowIndex, 1) = "Math " & CStr(TrueScaleCount - MAXPVCHAN + 1)
            End If
            RowIndex += 1

            Dim DispForm As Integer
            If TrueScaleCount < MAXPVCHAN Then
                DispForm = get_data_array_index("PV DispDP")
                ' Math channels look up their decimal places from the "Math" entries, offset by
                ' the channel index minus MAXPVCHAN. The text is converted implicitly to Byte.
                DPea = ActiveData2(DispForm + TrueScaleCount).StrValue 'The data item
            Else
                DispForm = get_data_array_index("Math DispDP")
                DPea = ActiveData2(DispForm + TrueScaleCount - MAXPVCHAN).StrValue 'The data item
            End If
            If TrueScaleCount < MAXPVCHAN Then
                DispForm = get_data_array_index("PV FloatDP")
                DPef = ActiveData2(DispForm + TrueScaleCount).StrValue
            Else
                DispForm = get_data_array_index("Math FloatDP")
                DPef = ActiveData2(DispForm + TrueScaleCount - MAXPVCHAN).StrValue
            End If

            ' Column B holds the float decimal places and column C the display decimal places,
            ' matching the cells excel_in reads back.
            WrkSheet.Cells(RowIndex, 1) = "DecPt="
            WrkSheet.Cells(RowIndex, 2) = DPef
            WrkSheet.Cells(RowIndex, 3) = DPea
            RowIndex += 1

            WrkSheet.Cells(RowIndex, 1) = "Point"
            WrkSheet.Cells(RowIndex, 2) = "Input"
            WrkSheet.Cells(RowIndex, 3) = "Display"
            RowIndex += 1
            'Get the string and dump into worksheet
            '**************************************
            Dim ScaleCnt As Integer
            ' The point count is the scale-count box's SelectedIndex plus 2. Index 0 means 2
            ' points, and index 3 means 5 rows. The grid must have at least that many rows, or
            ' Rows(mIndex - 1) raises.
            ScaleCnt = cboScaleCount(TrueScaleCount).SelectedIndex + 2
            For PVRow = RowIndex To RowIndex + ScaleCnt - 1
                WrkSheet.Cells(PVRow, 1) = mIndex

                For PVCol = 2 To 3
                    ' Column 2 takes grid cell 0 (input) and column 3 takes grid cell 1 (display).
                    WrkSheet.Cells(PVRow, PVCol) = dgvScale(TrueScaleCount).Rows(mIndex - 1).Cells(PVCol - 2).Value
                Next PVCol
                mIndex += 1
            Next PVRow

            ' PVRow ends one past the last point, so the next title lands three rows further down.
            ' That leaves three empty rows, and the first empty one ends excel_in's point loop.
            ' For 2 points under a title in row 7, points fill rows 10 and 11, and the next title
            ' goes in row 15.
            RowIndex = PVRow + 3
            mIndex = 1
        Next TrueScaleCount
        Dim MeterType As String

        MeterType = MeterTypeArray(MVStartup.cboMeterType.SelectedIndex).PrivLabelName 'translate meter type number to the tag name
        ' Used only to build the save dialog's filter pattern. The dialog's result replaces it.
        ExcelFile = "{" & MeterTypeArray(MVStartup.cboMeterType.SelectedIndex).PrivLabelName & "}." & ExcelExtension

        'Write the worksheet to disk
        '===========================

        MVStartup.SaveFileDialog1.Title = "Save Excel Data File"
        MVStartup.SaveFileDialog1.InitialDirectory = Application.StartupPath & "\Meter Data"
        MVStartup.SaveFileDialog1.FilterIndex = 1
        MVStartup.SaveFileDialog1.RestoreDirectory = True
        ' The suggested name ends in "{label}.ext", which is the pattern excel_in's open dialog
        ' filters on.
        MVStartup.SaveFileDialog1.FileName = "Filename " & "{" & MeterType & "}." & ExcelExtension
        MVStartup.SaveFileDialog1.Filter = MeterType & "|*" & ExcelFile


        If MVStartup.SaveFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK Then
            ExcelFile = MVStartup.SaveFileDialog1.FileName
        Else
            ' Cancelling skips the save but still runs the release steps below, so Excel is closed
            ' either way.
            GoTo EndWrite
        End If

        MVStartup.SaveFileDialog1.FileName = ExcelFile

        Try
            ' Only the name and access mode are passed to SaveAs. Any failure, such as a locked
            ' target file, is shown in a message box and reported in the status text, and the
            ' cleanup still runs.
            WrkBook.SaveAs(MVStartup.SaveFileDialog1.FileName, , , , , , Excel.XlSaveAsAccessMode.xlNoChange)
            MVConfig.txtConfigStatus.Text = "Excel scale save complete"
        Catch exp1 As Exception
            MsgBox(exp1.Message)
            MVConfig.txtConfigStatus.Text = "Excel scale save Error"
        End Try
EndWrite:
        'Release object references.
        NAR(MyRange)
        NAR(WrkSheet)
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        System.GC.Collect()
        System.GC.WaitForPendingFinalizers()
        WrkBook.Close(False)
        NAR(WrkBook)
        MyXls.Workbooks.Close()
        NAR(MyXls.Workbooks)
        'Detach From Excel
        MyXls.Quit()
        'EXCEL Release com Object
        NAR(MyXls)
    End Sub


    ''' <summary>
    ''' Drops the runtime callable wrapper's reference count to zero. Any exception is swallowed,
    ''' for example for Nothing or a non-COM object. Clearing o affects only this ByVal copy, so the
    ''' caller's variable still refers to the released wrapper and must not be used afterward.
    ''' </summary>
    Private Sub NAR(ByVal o As Object)
        Try
            System.Runtime.InteropServices.Marshal.FinalReleaseComObject(o)
        Catch
        Finally
            o = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds the configuration report one PrintList entry at a time. Marker entries starting with
    ''' KEY_ begin sections and set the state that later entries use: relays (the section kind),
    ''' PVCnt (the channel index), FirstOpen (skip the section) and ScanDataReady (indent labels).
    ''' Other entries are looked up by name and printed from screen controls, from array data or by
    ''' data format.
    ''' </summary>
    Public Sub PrintConfig()
        Dim Data As Integer
        Dim GFrame As Integer
        Dim DataStr As String
        Dim CommentStr As String
        Dim LabelStr As String
        Dim PVCnt As Byte
        Dim FirstOpen As Boolean
        Dim ScanDataReady As Boolean
        Dim LineStr As String
        Dim i As Integer
        Dim LineLength As Integer
        Dim RegLabel As String
        Dim relays As Integer
        Dim num As Integer
        Dim Skip As Boolean
        Dim EBoxSelectIndex As Integer
        Dim k As Integer

        FirstOpen = False
        PVCnt = 0

        ' Header block: the date, the meter type with software ID and revision, the application
        ' name, then a blank line and the meter ID.
        PrintStr = "Meter Configuration" & vbTab & "Date: " & Format(Now, "MM/dd/yyyy") & vbCrLf
        PrintStr = PrintStr & MVStartup.cboMeterType.Text & vbTab & "Software ID: " & MVConfig.txtSfwrID.Text & "  Revision: " & MVConfig.txtSfwrRev.Text & vbCrLf

        PrintStr = PrintStr & "Printed by " & MVPAppName & vbTab & "Version 1.00" & vbCrLf
        PrintStr = PrintStr & vbLf & "Meter ID: " & SerialSupport.cboMeterID.Text & vbCrLf
        relays = 0

        ' Entries are handled strictly in list order, because each one depends on the section
        ' state left by the last marker before it. Empty entries are passed over without changing
        ' that state.
        For i = 0 To PrintList.Length - 1
            DataStr = PrintList(i)
            If PrintList(i) = "" Then
                Continue For
            End If

            'Found the index into the data array by name
            '*******************************************
            Data = get_data_array_index(PrintList(i))
            ' A failed lookup returns -1 and leaves GFrame at the previous entry's frame. The Data
            ' > 0 test below is what keeps such entries out.
            If (Data <> -1) Then
                GFrame = get_data_frame_from_array_index(Data)
            End If

            ' CommentStr is cleared for each entry, so an extra line break from AddCRLF applies
            ' only to the entry that asks for it.
            CommentStr = ""
            ' KEY_OPEN_1 ends any skipped section and resets the section kind to 0. It does not
            ' touch PVCnt or the indent flag.
            If PrintList(i) = "KEY_OPEN_1" Then 'this item is in every graphic file like a component header
                FirstOpen = False
                relays = 0
            ElseIf PrintList(i).Contains("KEY_PV") Then
                ' relays records the current section. 5, 6 and 7 are analog output channels 1 to
                ' 3, whose entries are dropped below when METER_OP_AOUT, METER_OP_AOUT_CH2 or
                ' METER_OP_AOUT_CH3 is off.
                ' The other values are not tested in this method.
                relays = 1
                FirstOpen = False
                ' The text after the first seven characters, minus one, becomes the zero-based
                ' channel. If that text is "3", PVCnt is 2. The heading is the key without its
                ' first four characters.
                PVCnt = CByte(PrintList(i).Substring(7)) - 1
                PrintStr = PrintStr & vbCrLf & PrintList(i).Substring(4) & vbCrLf
                ScanDataReady = True
            ElseIf PrintList(i).Contains("KEY_FILTER") Then
                relays = 2
                FirstOpen = False
                PVCnt = CByte(PrintList(i).Substring(11)) - 1
                ' A filter section whose value box is disabled prints no heading. FirstOpen then
                ' drops every entry up to the next marker.
                If txtFilterValue(PVCnt).Enabled Then
                    PrintStr = PrintStr & vbCrLf & PrintList(i).Substring(4) & vbCrLf
                    ScanDataReady = True
                Else
                    FirstOpen = True
                End If
            ElseIf PrintList(i).Contains("KEY_MATH") Then
                relays = 3
                FirstOpen = False
                ' The math number is read after ten characters, so a value of 2 makes PVCnt 1. The
                ' heading prints "Math" followed by the key text after nine characters.
                PVCnt = CByte(PrintList(i).Substring(10)) - 1
                PrintStr = PrintStr & vbCrLf & "Math " & PrintList(i).Substring(9) & vbCrLf
                ScanDataReady = True
            ElseIf PrintList(i) = "KEY_AOUT" Then
                ' The general analog-output section uses 9, which none of the skip tests below
                ' check, so its entries are never dropped by the option flags.
                relays = 9
                FirstOpen = False
                PrintStr = PrintStr & vbCrLf & "Analog Output" & vbCrLf
                ScanDataReady = True
            ElseIf PrintList(i) = "KEY_AOUT_1" Then
                relays = 5
                FirstOpen = False
                If Meter_Options(METER_OP_AOUT) Then
                    PrintStr = PrintStr & vbCrLf & "Channel 1 Analog Output" & vbCrLf
                End If
                ScanDataReady = True
            ElseIf PrintList(i) = "KEY_AOUT_2" Then
                relays = 6
                FirstOpen = False
                If Meter_Options(METER_OP_AOUT_CH2) Then
                    PrintStr = PrintStr & vbCrLf & "Channel 2 Analog Output" & vbCrLf
                End If
                ScanDataReady = True
            ElseIf PrintList(i) = "KEY_AOUT_3" Then
                relays = 7
                FirstOpen = False
                If Meter_Options(METER_OP_AOUT_CH3) Then
                    PrintStr = PrintStr & vbCrLf & "Channel 3 Analog Output" & vbCrLf
                End If
                ScanDataReady = True
            ElseIf PrintList(i) = "KEY_OPEN_2" Then
                ' After KEY_OPEN_2, labels lose their five-space indent, and the section kind
                ' becomes 8.
                ScanDataReady = False
                FirstOpen = False
                relays = 8
                PrintStr = PrintStr & vbCrLf
            ElseIf (GFrame <> -1) Then
                ' An entry prints only when its index is inside the register range and both masks
                ' share at least one bit: PrintGroup with MeterTypeMask, and RegMap with
                ' RegMapRev. For example, a PrintGroup of 6 with a mask of 2 passes, while 4 with
                ' 2 does not.
                If Data > 0 And Data < TotalDataRegisters And (MeterTypeMask And ActiveTemplate2(GFrame).PrintGroup) <> 0 And (RegMapRev And ActiveTemplate2(GFrame).RegMap) <> 0 Then
                    ' Branches below set Skip when there is nothing to show.
                    Skip = False
                    ' Option-dependent analog-output entries and entries in a skipped filter
                    ' section leave the loop here. They add no text and leave the section state
                    ' unchanged.
                    If (relays = 5) And Not (Meter_Options(METER_OP_AOUT)) Then
                        Skip = True
                    ElseIf (relays = 6) And Not (Meter_Options(METER_OP_AOUT_CH2)) Then
                        Skip = True
                    ElseIf (relays = 7) And Not (Meter_Options(METER_OP_AOUT_CH3)) Then
                        Skip = True
                    ElseIf (FirstOpen) Then
                        Skip = True
                    End If
                    If Skip = True Then
                        Continue For 'Skip this option because the meter does not support it
                    End If

                    ' AddCRLF puts an empty line in front of this entry.
                    If (ActiveTemplate2(GFrame).AddCRLF) Then
                        CommentStr = vbCrLf
                    End If
                    DataStr = "" 'The varibles were not being inialiized
                    ' There are three sources. SCREEN_TEXT reads the current screen controls,
                    ' ACT_ARRAY builds multi-value text, and anything else is formatted by the
                    ' template's DataFormat. In each case the value comes from the screen or
                    ' ActiveData2 as it is now.
                    If (ActiveTemplate2(GFrame).PrintSource = PRT_SRC.SCREEN_TEXT) Then
                        ' PVCnt, taken from the last section marker, picks which control in each
                        ' per-channel array is read.
                        If ActiveTemplate2(GFrame).Name = "PV Enable" Then
                            If chkPVEnable(PVCnt).Checked Then
                                DataStr = DataStr & "Enabled"
                            Else
                                DataStr = DataStr & "Disabled"
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Slave Meter ID" Then
                            DataStr = DataStr & cboSlaveID(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Modbus FunCode" Then
                            DataStr = DataStr & cboFunCode(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Modbus Slave Reg" Then
                            DataStr = DataStr & txtSlaveReg(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Scan Data Type" Then
                            DataStr = DataStr & cboScanDataType(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Scan Data BinBCD" Then
                            If radBinary(PVCnt).Checked Then
                                DataStr = DataStr & "Binary"
                            Else
                                DataStr = DataStr & "BCD"
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Scan Data Signed" Then
                            If radSigned(PVCnt).Checked Then
                                DataStr = DataStr & "Signed"
                            Else
                                DataStr = DataStr & "Unsigned"
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Scan Data Byte Order" Then
                            DataStr = DataStr & cboScanByteOrder(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "PV Display Format" Then
                            DataStr = DataStr & cboDispForm(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Math Display Format" Then
                            ' Math channels use the same control arrays as the PVs, starting at
                            ' index 16, so math channel n reads index n + 16.
                            DataStr = DataStr & cboDispForm(PVCnt + 16).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "FilterValue" Then
                            DataStr = DataStr & txtFilterValue(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "BypassValue" Then
                            DataStr = DataStr & txtBypass(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "CutoffValue" Then
                            DataStr = DataStr & txtCutoff(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Adder" Then
                            DataStr = DataStr & txtAdder(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Factor" Then
                            DataStr = DataStr & txtFactor(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Math 1 Function" Then
                            DataStr = DataStr & cboMathF1(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Math 1 Source" Then
                            ' Sources are listed only for math function indexes below 12. For
                            ' higher indexes DataStr stays empty, and the line prints with just
                            ' its label. A disabled first source means all ticked PVs are listed
                            ' as "Channels".
                            num = 0
                            If cboMathF1(PVCnt).SelectedIndex < 12 Then
                                If cboMathF1Src1(PVCnt).Enabled Then
                                    DataStr = DataStr & "     Source 1:  " & cboMathF1Src1(PVCnt).Text & vbCrLf

                                    If cboMathF1Src2(PVCnt).Enabled Then
                                        DataStr = DataStr & vbTab & "     Source 2:  " & cboMathF1Src2(PVCnt).Text
                                    Else
                                        DataStr = DataStr & vbTab & "     Additional Channels "
                                        ' Lists ticked PVs other than the first source. Every item
                                        ' after the first gets a comma, except the 8th and 14th. A
                                        ' line break and tab follow the 7th and 13th items, so
                                        ' nine ticked PVs print seven on the first line and two on
                                        ' the next.
                                        For k = 0 To 15
                                            If chkMathF1AllPVs(PVCnt, k).Checked And k <> cboMathF1Src1(PVCnt).SelectedIndex Then
                                                If num <> 0 And num <> 7 And num <> 13 Then
                                                    DataStr = DataStr & ", "
                                                End If
                                                DataStr = DataStr & "PV " & k + 1
                                                If (num = 6 Or num = 12) Then
                                                    DataStr = DataStr & vbCrLf & vbTab
                                                End If
                                                num += 1
                                            End If
                                        Next
                                    End If
                                Else
                                    For k = 0 To 15
                                        If chkMathF1AllPVs(PVCnt, k).Checked Then
                                            If num <> 0 And num <> 7 And num <> 13 Then
                                                DataStr = DataStr & ", "
                                            End If
                                            DataStr = DataStr & "PV " & k + 1
                                            If (num = 6 Or num = 12) Then
                                                DataStr = DataStr & vbCrLf & vbTab
                                            End If
                                            num += 1
                                        End If
                                    Next
                                    ' No ticked PVs leaves DataStr empty, and the entry is
                                    ' suppressed instead of printing "Channels" alone.
                                    If DataStr = "" Then
                                        Skip = True
                                    Else
                                        DataStr = "Channels " & DataStr
                                    End If
                                End If
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Math 2 Function" Then
                            ' The second math function prints only while its box is enabled.
                            If cboMathF2(PVCnt).Enabled Then
                                DataStr = DataStr & cboMathF2(PVCnt).Text
                            Else
                                Skip = True 'Don't print this line
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Math 2 Source" Then
                            num = 0
                            If (cboMathF2Src1(PVCnt).Enabled) Then
                                DataStr = DataStr & "     Source 1:  " & cboMathF2Src1(PVCnt).Text & vbCrLf
                                If cboMathF2Src2(PVCnt).Enabled Then
                                    DataStr = DataStr & vbTab & "     Source 2:  " & cboMathF2Src2(PVCnt).Text
                                Else
                                    DataStr = DataStr & vbTab & "     Additional Channels "
                                    ' The second math function offers only four PV checkboxes, so
                                    ' only PVs 1 to 4 can appear. The wrapping rules are the same
                                    ' as for the first function.
                                    For k = 0 To 3
                                        If chkMathF2AllPVs(PVCnt, k).Checked And k <> cboMathF2Src1(PVCnt).SelectedIndex Then
                                            If num <> 0 And num <> 7 And num <> 13 Then
                                                DataStr = DataStr & ", "
                                            End If
                                            DataStr = DataStr & "PV " & k + 1
                                            If (num = 6 Or num = 12) Then
                                                DataStr = DataStr & vbCrLf & vbTab
                                            End If
                                            num += 1
                                        End If
                                    Next
                                End If
                            Else
                                For k = 0 To 3
                                    If chkMathF2AllPVs(PVCnt, k).Checked Then
                                        If num <> 0 And num <> 7 And num <> 13 Then
                                            DataStr = DataStr & ", "
                                        End If
                                        DataStr = DataStr & "PV " & k + 1
                                        If (num = 6 Or num = 12) Then
                                            DataStr = DataStr & vbCrLf & vbTab
                                        End If
                                        num += 1
                                    End If
                                Next
                                If DataStr = "" Then
                                    Skip = True
                                Else
                                    DataStr = "Channels " & DataStr
                                End If
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "PV Units" Then
                            DataStr = DataStr & txtUnit(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Math Units" Then
                            DataStr = DataStr & txtUnit(PVCnt + 16).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "PV Tags" Then
                            DataStr = DataStr & txtTag(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Math Tags" Then
                            DataStr = DataStr & txtTag(PVCnt + 16).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Math LINSQR" Then
                            DataStr = DataStr & cboFunction(PVCnt + 16).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Function" Then
                            DataStr = DataStr & cboFunction(PVCnt).Text
                        ElseIf ActiveTemplate2(GFrame).Name = "Exponent" Then
                            ' Exponent prints only for function index 2. Diameter, Length and Inch
                            ' cm print only for function index 3. Any other index suppresses the
                            ' line.
                            If cboFunction(PVCnt).SelectedIndex = 2 Then
                                DataStr = DataStr & txtExponent(PVCnt).Text
                            Else
                                Skip = True
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Diameter" Then
                            If cboFunction(PVCnt).SelectedIndex = 3 Then
                                DataStr = DataStr & txtDiameter(PVCnt).Text
                            Else
                                Skip = True
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Length" Then
                            If cboFunction(PVCnt).SelectedIndex = 3 Then
                                DataStr = DataStr & txtLength(PVCnt).Text
                            Else
                                Skip = True
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Inch cm" Then
                            If cboFunction(PVCnt).SelectedIndex = 3 Then
                                DataStr = DataStr & chkInchCm(PVCnt).Text
                            Else
                                Skip = True
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Scan AutoMan" Then
                            If MVConfig.radAutoScan.Checked Then
                                DataStr = DataStr & "Auto"
                            Else
                                DataStr = DataStr & "Manual"
                            End If
                        ElseIf ActiveTemplate2(GFrame).Name = "Alarm StopGo" Then
                            If MVConfig.radGoAlarm.Checked Then
                                DataStr = DataStr & "Go"
                            Else
                                DataStr = DataStr & "Stop"
                            End If
                        Else
                            ' Any other screen-text name prints the text of the template's own
                            ' display control.
                            DataStr = DataStr & ActiveTemplate2(GFrame).DispObj.Text 'Put any addition string in here
                        End If
                    ElseIf (ActiveTemplate2(GFrame).PrintSource = PRT_SRC.ACT_ARRAY) Then
                        ' The count comes from PV1's scale-count box, and the points from the
                        ' section channel's grid. CInt raises on non-numeric count text. A count
                        ' of 3 prints "3", then three "Input= …, Display= …" lines, each ended
                        ' with a line break and tab.
                        If ActiveTemplate2(GFrame).Name = "PV1 Scale" Then
                            DataStr = DataStr & cboScaleCount(0).Text & vbCrLf & "     PV " & PVCnt + 1 & " Scale:" & vbTab
                            For k = 0 To CInt(cboScaleCount(0).Text) - 1
                                DataStr = DataStr & "Input= " & dgvScale(PVCnt).Rows(k).Cells(0).Value & ", Display= " & dgvScale(PVCnt).Rows(k).Cells(1).Value & vbCrLf & vbTab
                            Next k
                        ElseIf ActiveTemplate2(GFrame).Name = "PV2 Scale" Then
                            DataStr = DataStr & cboScaleCount(1).Text & vbCrLf & "     PV " & PVCnt + 1 & " Scale:" & vbTab
                            For k = 0 To CInt(cboScaleCount(1).Text) - 1
                                DataStr = DataStr & "Input= " & dgvScale(PVCnt).Rows(k).Cells(0).Value & ", Display= " & dgvScale(PVCnt).Rows(k).Cells(1).Value & vbCrLf & vbTab
                            Next k
                        ElseIf ActiveTemplate2(GFrame).Name = "PV3 Scale" Then 'list both 1st and 2nd point for the meter that uses default PV3 scale 
                            ' PV3 and Math1 scale entries always list exactly two points, taken
                            ' from rows 0 and 1 of the channel's grid. Math channels use grid
                            ' index PVCnt + 16.
                            DataStr = DataStr & "2" & vbCrLf & "     PV " & PVCnt + 1 & " Scale:" & vbTab
                            For k = 0 To 1
                                DataStr = DataStr & "Input= " & dgvScale(PVCnt).Rows(k).Cells(0).Value & ", Display= " & dgvScale(PVCnt).Rows(k).Cells(1).Value & vbCrLf & vbTab
                            Next k
                        ElseIf ActiveTemplate2(GFrame).Name = "Math1 Scale" Then 'list both 1st and 2nd point for the meter that uses default Math scale 
                            DataStr = DataStr & "2" & vbCrLf & "     Math " & PVCnt + 1 & " Scale:" & vbTab
                            For k = 0 To 1
                                DataStr = DataStr & "Input= " & dgvScale(PVCnt + 16).Rows(k).Cells(0).Value & ", Display= " & dgvScale(PVCnt + 16).Rows(k).Cells(1).Value & vbCrLf & vbTab
                            Next k
                        ElseIf ActiveTemplate2(GFrame).Name = "Array M" Then
                            ' One On/Off item per relay, read from consecutive ActiveData2 entries
                            ' starting at this entry. A value of "0" prints Off and anything else
                            ' prints On. The fifth item starts a new line. With six relays:
                            ' "R1=On, R2=Off, R3=Off, R4=On", then a new line with "R5=Off,
                            ' R6=On".
                            For k = 0 To RelayCount - 1
                                If k = 4 Then
                                    DataStr = DataStr & vbCrLf & vbTab
                                End If
                                If k <> 0 And k <> 4 Then
                                    DataStr = DataStr & ", "
                                End If
                                If ActiveData2(Data + k).StrValue <> "0" Then
                                    DataStr = DataStr & "R" & CStr(k + 1) & "=On"
                                Else
                                    DataStr = DataStr & "R" & CStr(k + 1) & "=Off"
                                End If
                            Next k
                        ElseIf ActiveTemplate2(GFrame).Name = "Array D" Then
                            ' Digital outputs follow the same rules as relays, with DigIOCount
                            ' items labelled "DO1", "DO2" and so on.
                            For k = 0 To DigIOCount - 1
                                If k = 4 Then
                                    DataStr = DataStr & vbCrLf & vbTab
                                End If
                                If k <> 0 And k <> 4 Then
                                    DataStr = DataStr & ", "
                                End If
                                If ActiveData2(Data + k).StrValue <> "0" Then
                                    DataStr = DataStr & "DO" & CStr(k + 1) & "=On"
                                Else
                                    DataStr = DataStr & "DO" & CStr(k + 1) & "=Off"
                                End If
                            Next k
                        ElseIf InStr(ActiveTemplate2(GFrame).Name, "Array F") Then
                            EBoxSelectIndex = get_value_in_name(Data)
                            ' k runs from 0 to LineLength, so 3 keys print by default and 4 when
                            ' Meter_Options(METER_OP_F4) is set. The third key starts a new line.
                            LineLength = 2 'only 3 values to print: scan group, load group and power fail group, default
                            If (Meter_Options(METER_OP_F4)) Then
                                LineLength = 3
                            End If

                            For k = 0 To LineLength
                                If k = 4 Then
                                    DataStr = DataStr & vbCrLf & vbTab
                                End If
                                If k = 2 Then
                                    DataStr = DataStr & vbCrLf & vbTab
                                ElseIf (k <> 0 And k <> 4) Then
                                    DataStr = DataStr & ",     "
                                End If
                                ' The function-key boxes are read in index order. The first two
                                ' share a line, and the third, plus the fourth when present, go on
                                ' the next.
                                DataStr = DataStr & cboFKey(k).Text
                            Next k

                        ElseIf InStr(ActiveTemplate2(GFrame).Name, "Array I") Then
                            EBoxSelectIndex = get_value_in_name(Data)
                            ' Prints two digital-input selections per line. Items 3, 5 and 7 start
                            ' new lines, and the others are separated by a comma and spaces. With
                            ' four inputs, the output is two lines of two.
                            For k = 0 To DigIOCount - 1
                                If (k = 2 Or k = 4 Or k = 6) Then
                                    DataStr = DataStr & vbCrLf & vbTab
                                End If
                                If (k <> 0 And k <> 2 And k <> 4 And k <> 6) Then
                                    DataStr = DataStr & ",     "
                                End If
                                DataStr = DataStr & cboDigIn(k).Text

                            Next k
                        ElseIf InStr(ActiveTemplate2(GFrame).Name, "Array O") Then
                            EBoxSelectIndex = get_value_in_name(Data)
                            For k = 0 To DigIOCount - 1
                                If (k = 2 Or k = 4 Or k = 6) Then
                                    DataStr = DataStr & vbCrLf & vbTab
                                End If
                                If (k <> 0 And k <> 2 And k <> 4 And k <> 6) Then
                                    DataStr = DataStr & ",     "
                                End If
                                DataStr = DataStr & cboDigOut(k).Text
                            Next k
                        ElseIf ActiveTemplate2(GFrame).Name = "MainDisplay List" And MVConfig.cboMainDisplay.Text.Contains("PVn") Then
                            DataStr = DataStr & "Display "
                            EBoxSelectIndex = get_data_array_index("MainDisplay List")
                            num = 0
                            For k = 0 To 15
                                If chkMainDispList(k).Checked Then
                                    ' Same comma and wrap rules as the math channel lists: line
                                    ' breaks after the 7th and 13th ticked PVs.
                                    If num <> 0 And num <> 7 And num <> 13 Then
                                        DataStr = DataStr & ", "
                                    End If
                                    DataStr = DataStr & "PV " & k + 1
                                    If (num = 6 Or num = 12) Then
                                        DataStr = DataStr & vbCrLf & vbTab
                                    End If
                                    num += 1
                                End If
                            Next
                        ElseIf ActiveTemplate2(GFrame).Name = "SmallDisplay List" And MVConfig.cboSmallDisplay.Text.Contains("PVn") Then
                            DataStr = DataStr & "Display "
                            num = 0
                            For k = 0 To 15
                                If chkSmallDispList(k).Checked Then
                                    If num <> 0 And num <> 7 And num <> 13 Then
                                        DataStr = DataStr & ", "
                                    End If
                                    DataStr = DataStr & "PV " & k + 1
                                    If (num = 6 Or num = 12) Then
                                        DataStr = DataStr & vbCrLf & vbTab
                                    End If
                                    num += 1
                                End If
                            Next
                        Else
                            Skip = True
                        End If
                    Else
                        ' DT_UINT, DT_INT and DT_CHAR entries are handled by name. DT_FLOAT
                        ' handles only relay values. Other formats, and names not listed under a
                        ' format, print an empty value after the label.
                        Select Case ActiveTemplate2(GFrame).DataFormat
                            Case DATA_TYPES.DT_UINT, DATA_TYPES.DT_INT, DATA_TYPES.DT_CHAR
                                If InStr(ActiveTemplate2(GFrame).Name, "Inch cm") Then
                                    ' A stored "0" prints Inch. Any other value prints cm.
                                    If ActiveData2(Data).StrValue = "0" Then
                                        DataStr = DataStr & "Inch"
                                    Else
                                        DataStr = DataStr & "cm"
                                    End If
                                ElseIf (ActiveTemplate2(GFrame).Name = "ManualState") Then
                                    If ActiveData2(Data).StrValue <> "0" Then
                                        DataStr = DataStr & "Manual "
                                    Else
                                        DataStr = DataStr & "Auto "
                                    End If
                                ElseIf InStr(ActiveTemplate2(GFrame).Name, "Array R") Then
                                    ' Mid reads the single character at position 8 of the name as
                                    ' the one-based relay number. A 3 there gives index 2. Relays
                                    ' at or past RelayCount are suppressed.
                                    EBoxSelectIndex = CInt(Mid(ActiveTemplate2(GFrame).Name, 8, 1)) - 1
                                    If EBoxSelectIndex < RelayCount Then
                                        If InStr(ActiveTemplate2(GFrame).Name, "Mode") Then
                                            ' Assignment index 20 adds the list of ticked channels
                                            ' for this relay, using the same wrap rules as the
                                            ' other channel lists. Any other assignment prints
                                            ' only its text.
                                            If cboRelAssign(EBoxSelectIndex).SelectedIndex = 20 Then
                                                DataStr = DataStr & "Assign= " & cboRelAssign(EBoxSelectIndex).Text
                                                DataStr = DataStr & vbCrLf & vbTab & "Channels "
                                                num = 0
                                                For k = 0 To 15
                                                    If chkMSSelect(EBoxSelectIndex, k).Checked Then
                                                        If num <> 0 And num <> 7 And num <> 13 Then
                                                            DataStr = DataStr & ", "
                                                        End If
                                                        DataStr = DataStr & "PV " & k + 1
                                                        If (num = 6 Or num = 12) Then
                                                            DataStr = DataStr & vbCrLf & vbTab
                                                        End If
                                                        num += 1
                                                    End If
                                                Next
                                            Else
                                                DataStr = DataStr & "Assign= " & cboRelAssign(EBoxSelectIndex).Text
                                            End If
                                            ' Every relay mode entry also adds the action, the
                                            ' fail-safe state and the break-input choice, each on
                                            ' its own tab-indented line.
                                            DataStr = DataStr & vbCrLf & vbTab & "Action= " & cboRelAction(EBoxSelectIndex).Text & vbCrLf & vbTab
                                            If radFSOn(EBoxSelectIndex).Checked Then
                                                DataStr = DataStr & "Fail Safe= On "
                                            Else
                                                DataStr = DataStr & "Fail Safe= Off"
                                            End If
                                            DataStr = DataStr & ", Break Input= " & cboInBreak(EBoxSelectIndex).Text

                                        ElseIf InStr(ActiveTemplate2(GFrame).Name, "OnDelay") Then
                                            DataStr = DataStr & txtOnDelay(EBoxSelectIndex).Text
                                        ElseIf InStr(ActiveTemplate2(GFrame).Name, "OffDelay") Then
                                            DataStr = DataStr & txtOffDelay(EBoxSelectIndex).Text
                                        End If
                                    Else
                                        Skip = True
                                    End If
                                ElseIf ActiveTemplate2(GFrame).Name = "PV DispDP" Then
                                    DataStr = DataStr & cboDispDP(PVCnt).SelectedIndex
                                ElseIf ActiveTemplate2(GFrame).Name = "PV FloatDP" Then
                                    DataStr = DataStr & cboFloatDP(PVCnt).SelectedIndex
                                ElseIf ActiveTemplate2(GFrame).Name = "Math DispDP" Then
                                    DataStr = DataStr & cboDispDP(PVCnt + 16).SelectedIndex
                                ElseIf ActiveTemplate2(GFrame).Name = "Math FloatDP" Then
                                    DataStr = DataStr & cboFloatDP(PVCnt + 16).SelectedIndex
                                End If
                            Case DATA_TYPES.DT_FLOAT
                                ' Set point, reset point and sample values come from the relay's
                                ' text boxes. A relay beyond RelayCount is suppressed.
                                If InStr(ActiveTemplate2(GFrame).Name, "Array R") Then
                                    EBoxSelectIndex = CInt(Mid(ActiveTemplate2(GFrame).Name, 8, 1)) - 1
                                    If EBoxSelectIndex < RelayCount Then
                                        If InStr(ActiveTemplate2(GFrame).Name, "SetP") Then
                                            DataStr = DataStr & txtSetPoint(EBoxSelectIndex).Text
                                        ElseIf InStr(ActiveTemplate2(GFrame).Name, "ResetP") Then
                                            DataStr = DataStr & txtResetPoint(EBoxSelectIndex).Text
                                        ElseIf InStr(ActiveTemplate2(GFrame).Name, "Sample") Then
                                            DataStr = DataStr & txtSample(EBoxSelectIndex).Text
                                        End If
                                    Else
                                        Skip = True
                                    End If
                                End If
                        End Select
                    End If

                    LabelStr = ""
                    ' Scale entries use a generated "Scale Count:" label, with "Math" or "PV"
                    ' chosen from the name. Other entries use PrintLabel followed by a colon. They
                    ' get a five-space indent while ScanDataReady is set, and no label at all when
                    ' PrintLabel is empty.
                    If Not (ActiveTemplate2(GFrame).Name.Contains(" Scale")) Then
                        If Not (ActiveTemplate2(GFrame).PrintLabel = "") Then 'don't add the string if the data in print label is missing
                            If ScanDataReady Then
                                LabelStr = "     "
                            End If
                            LabelStr = LabelStr & (ActiveTemplate2(GFrame).PrintLabel & ":")
                        End If
                    Else
                        'start printing scale values
                        If Not (ActiveTemplate2(GFrame).Name.Contains("Math")) Then 'PV scales
                            LabelStr = "     PV " & PVCnt + 1 & " Scale Count:"
                        Else
                            LabelStr = "     Math " & PVCnt + 1 & " Scale Count:"
                        End If
                    End If

                    LineLength = LabelStr.Length

                    ' A units label of "get" becomes a single space. Any other units label is
                    ' appended directly after the value.
                    If ActiveTemplate2(GFrame).UnitsLabel = "get" Then 'is true when the label text is taken from the ID
                        RegLabel = " "
                    Else
                        RegLabel = ActiveTemplate2(GFrame).UnitsLabel
                    End If
                    ' Each line is the optional extra break, the label, a tab, the value and the
                    ' units. For a label Factor, value 1.5 and an empty units label in an indented
                    ' section, this gives "     Factor:", a tab, then "1.5".
                    LineStr = CommentStr & LabelStr & vbTab & DataStr & RegLabel & vbCrLf

                    ' Skip may have been set while the value was built, so the line is assembled
                    ' first and only then dropped.
                    If Not Skip Then
                        PrintStr = PrintStr & LineStr
                    End If
                End If
            End If
        Next
        ' The print itself runs only when the dialog returns OK. Any exception from the dialog or
        ' from Print replaces the status with the close-file message.
        Try
            If MVConfig.PrintDialogMVConfig.ShowDialog() = Windows.Forms.DialogResult.OK Then
                'This line of code prints the document. 
                MVConfig.PrintMVConfig.Print()
            End If
            MVConfig.txtConfigStatus.Text = "Print complete"
        Catch expPrint As Exception
            MVConfig.txtConfigStatus.Text = "Print file currently open - Close file and try again"
        End Try
    End Sub
End Module
End Namespace
