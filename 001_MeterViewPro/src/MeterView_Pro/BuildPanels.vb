' Creates the repeated WinForms controls of the configuration, custom-monitor and monitor screens
' at run time. Each control goes into a module-level array indexed by channel, math key or relay,
' and its Tag holds that same index so the shared event handlers can tell which instance raised an
' event. build_panels calls the builders in a fixed order. The setup tabs come before the
' advanced, filter and math tabs because those take their bold title font from lblSetup. The
' monitor setup rows come before the monitor display because the display reads each row's item,
' color, tag and units. Every position is written in a fixed design coordinate space and
' multiplied by the ratio of the live container size to that design size.
Namespace MeterView_Pro
Module BuildPanels
    ''' <summary>
    ''' Set at the end of build_relay_panels. Once it is True, the next relay build first clears
    ''' both relay containers so the old panels are removed before the new ones are added.
    ''' </summary>
    Public Relay_Panel_Exists As Boolean
    ''' <summary>
    ''' Build-once guard. Like the other Exists flags below, it makes its builder return at once
    ''' when True, so a second build_panels call leaves these tabs, their controls and their
    ''' attached handlers unchanged.
    ''' </summary>
    Public Math_Tabs_Exist As Boolean
    Public MBS_Tabs_Exist As Boolean
    Public Setup_Tabs_Exist As Boolean
    Public Adv_Tabs_Exist As Boolean
    Public Filter_Tabs_Exist As Boolean
    ''' <summary>
    ''' Build-once guard for the two display check box strips on MVConfig.panDisplay.
    ''' </summary>
    Public Disp_List_Exist As Boolean
    ''' <summary>
    ''' Number of monitor rows that build_monitor_setup filled with a real item.
    ''' build_monitor_display_setup draws exactly this many tiles, at indexes 0 to MonChanCount - 1.
    ''' </summary>
    Public MonChanCount As Integer
    ''' <summary>
    ''' Index of the last firstMonStr entry, which is 20, the "None" entry. Only saved monitor items
    ''' below this value become monitor rows.
    ''' </summary>
    Public MonCBOcount As Integer

    ''' <summary>
    ''' Arrays declared with (20) hold 21 slots, 0 to 20. The display arrays are refilled from slot
    ''' 0 on every monitor display rebuild, replacing the references to the previous tiles.
    ''' </summary>
    Public panDisplayData(20) As Panel
    Public lblDisplayTag(20) As Label
    Public txtDisplayData(20) As TextBox
    Public lblDisplayUnits(20) As Label
    Public txtDisplayFeet(20) As TextBox
    Public lblDisplayFeet(20) As Label
    Public txtDisplayInch(20) As TextBox
    Public lblDisplayInch(20) As Label
    Public txtDisplayFract(20) As TextBox
    Public lblDisplayFract(20) As Label

    ''' <summary>
    ''' One slot per monitor setup row. The same index also selects the matching display tile, so a
    ''' row's color, tag and units feed the tile with that index.
    ''' </summary>
    Public cboMonItem(20) As ComboBox
    Public txtMonColor(20) As TextBox
    Public txtMonTag(20) As TextBox
    Public txtMonUnits(20) As TextBox

    ''' <summary>
    ''' Two strips of 16 check boxes. Slots 0 to 15 are filled, and each box's Tag holds its 0-based
    ''' slot.
    ''' </summary>
    Public chkMainDispList(16) As CheckBox
    Public chkSmallDispList(16) As CheckBox

    ''' <summary>
    ''' Header labels above the manual force column. They are created again on every relay build.
    ''' </summary>
    Public lblRelayForceOn As Label
    Public lblDigOutForceOn As Label

    ''' <summary>
    ''' The first index is the math tab, 0 to 3. The two-dimensional check box arrays add a second
    ''' index: 0 to 15 for the Math 1 PV boxes and 0 to 3 for the Math 2 channel boxes.
    ''' </summary>
    Public lblMathTitle(4) As Label
    Public lblAdder(4) As Label
    Public txtAdder(4) As TextBox
    Public lblFactor(4) As Label
    Public txtFactor(4) As TextBox
    Public lblMathF1(4) As Label
    Public cboMathF1(4) As ComboBox
    Public lblMathF1Src1(4) As Label
    Public cboMathF1Src1(4) As ComboBox
    Public lblMathF1Src2(4) As Label
    Public cboMathF1Src2(4) As ComboBox
    Public lblMathF1AllPVs(4) As Label
    Public chkMathF1AllPVs(4, 16) As CheckBox
    Public lblMathF2(4) As Label
    Public cboMathF2(4) As ComboBox
    Public lblMathF2Src1(4) As Label
    Public cboMathF2Src1(4) As ComboBox
    Public lblMathF2Src2(4) As Label
    Public cboMathF2Src2(4) As ComboBox
    Public lblMathF2AllPVs(4) As Label
    Public chkMathF2AllPVs(4, 4) As CheckBox


    ''' <summary>
    ''' Filter controls, one slot per general-settings tab, 0 to 3.
    ''' </summary>
    Public lblFilterTitle(4) As Label
    Public lblFilterValue(4) As Label
    Public txtFilterValue(4) As TextBox
    Public lblBypass(4) As Label
    Public txtBypass(4) As TextBox
    Public lblCutoff(4) As Label
    Public txtCutoff(4) As TextBox


    ''' <summary>
    ''' Signal-conditioning controls, one slot per advanced tab, 0 to 19.
    ''' </summary>
    Public lblSigInConditioning(20) As Label
    Public cboFunction(20) As ComboBox
    Public lblExponent(20) As Label
    Public txtExponent(20) As TextBox
    Public chkInchCm(20) As CheckBox
    Public lblDiameter(20) As Label
    Public txtDiameter(20) As TextBox
    Public lblLength(20) As Label
    Public txtLength(20) As TextBox

    ''' <summary>
    ''' Setup tab controls, one slot per channel, 0 to 19. lblSetup's font is also the base of the
    ''' bold titles on the advanced, filter and math tabs.
    ''' </summary>
    Public panSetup(20) As Panel
    Public lblSetup(20) As Label
    Public panScale(20) As Panel
    Public lblScale(20) As Label
    Public lblTag(20) As Label
    Public txtTag(20) As TextBox
    Public lblUnit(20) As Label
    Public txtUnit(20) As TextBox
    Public lblDispForm(20) As Label
    Public cboDispForm(20) As ComboBox
    Public lblDispDP(20) As Label
    Public cboDispDP(20) As ComboBox
    Public lblFloatDP(20) As Label
    Public cboFloatDP(20) As ComboBox
    Public lblScaleCount(20) As Label
    Public cboScaleCount(20) As ComboBox
    Public dgvScale(20) As DataGridView
    Public butExcelExport(20) As Button
    Public butExcelImport(20) As Button

    ''' <summary>
    ''' Modbus scan and data controls, one slot per PV tab, 0 to 15.
    ''' </summary>
    Public panModbusScan(16) As Panel
    Public lblModbusScan(16) As Label
    Public panModbusData(16) As Panel
    Public lblModbusData(16) As Label
    Public chkPVEnable(16) As CheckBox
    Public lblSlaveID(16) As Label
    Public cboSlaveID(16) As ComboBox
    Public lblFunCode(16) As Label
    Public cboFunCode(16) As ComboBox
    Public chk56Reg(16) As CheckBox
    Public lblSlaveReg(16) As Label
    Public txtSlaveReg(16) As TextBox
    Public lblDataSection(16) As Label
    Public lblScanDataType(16) As Label
    Public cboScanDataType(16) As ComboBox
    Public panBinBCD(16) As Panel
    Public radBinary(16) As RadioButton
    Public radBCD(16) As RadioButton
    Public panSign(16) As Panel
    Public radSigned(16) As RadioButton
    Public radUnsigned(16) As RadioButton
    Public lblScanByteOrder(16) As Label
    Public cboScanByteOrder(16) As ComboBox

    ''' <summary>
    ''' Relay, digital I/O and status arrays use index 0 to 7. lblFKey and cboFKey are filled only
    ''' for the four function keys, 0 to 3.
    ''' </summary>
    Public lblRelayStatus(8) As Label
    Public panRelayStatus(8) As Panel
    Public lblRelayCntrl(8) As Label
    Public panRelayCntrl(8) As Panel
    Public radRelayOnOff(8) As RadioButton
    Public lblDOCntrl(8) As Label
    Public panDOCntrl(8) As Panel
    Public radDOOnOff(8) As RadioButton
    Public lblFKey(3) As Label
    Public lblDigIn(8) As Label
    Public lblDigOut(8) As Label
    Public lblRelayPan(8) As Label
    Public cboFKey(4) As ComboBox
    Public cboDigIn(8) As ComboBox
    Public cboDigOut(8) As ComboBox
    Public panRelay(8) As Panel
    ''' <summary>
    ''' Flat label store for all eight relay panels. A label's slot is relay * 13 + offset. The
    ''' highest slot filled is 7 * 13 + 11 = 102, which fits inside the 105 slots that 11 * 9 + 5
    ''' declares.
    ''' </summary>
    Public lblRelays(11 * 9 + 5) As Label
    Public cboRelAssign(8) As ComboBox
    Public txtMultiSource(8) As TextBox
    Public cboRelAction(8) As ComboBox
    Public cboRelBreak(8) As ComboBox
    Public txtSample(8) As TextBox
    Public txtSetPoint(8) As TextBox
    Public txtResetPoint(8) As TextBox
    Public txtOnDelay(8) As TextBox
    Public txtOffDelay(8) As TextBox
    Public panFailSafe(8) As Panel
    Public panMultiSource(8) As Panel
    Public lblMSSelect(8) As Label
    ''' <summary>
    ''' Indexed by relay (0 to 7) and then PV (0 to 15). The check boxes live inside each relay's
    ''' multi-source panel.
    ''' </summary>
    Public chkMSSelect(8, 16) As CheckBox
    Public butMSDone(8) As Button
    Public radFSOn(8) As RadioButton
    Public radFSOff(8) As RadioButton
    Public radPCOn(8) As RadioButton
    Public radPCOff(8) As RadioButton
    Public cboInBreak(8) As ComboBox
    ''' <summary>
    ''' Builds every dynamic panel. On a repeated call only the relay panels, the monitor setup rows
    ''' and the monitor display are recreated, because the first six builders return at once once
    ''' their Exists flags are set.
    ''' </summary>
    Sub build_panels()
        build_disp_lists()
        build_MBS_tabs()
        build_setup_tabs()
        build_advanced_setup_tabs()
        build_filter_tabs()
        build_math_tabs()
        build_relay_panels()
        build_monitor_setup()
        build_monitor_display_setup()
    End Sub
    ''' <summary>
    ''' Lays out one tile per monitor channel on MVMonitor.panAllMonDisp. Tiles form a grid of
    ''' HalfRowCount columns, and each column is filled top to bottom before the next begins. Each
    ''' tile holds either a decimal readout with units or feet, inch and fraction readouts, chosen
    ''' from the channel's display format entry in ActiveData2.
    ''' </summary>
    Sub build_monitor_display_setup()

        Dim RectH As Integer
        Dim row_Zero As Integer
        Dim row As Integer
        Dim col As Integer
        Dim RectW As Integer
        Dim panh As Integer
        Dim panw As Integer
        Dim Item As Integer
        Dim LabelFontSize As Single
        Dim DataFontSize As Single

        Dim Ch1PosAdj As Integer
        Dim FontAdj As Integer
        Dim MonMathIndex As Integer
        Dim FontScale As Single
        Dim y_pos As Integer               'added 14Jul2021
        Dim HeightScale As Single
        Dim WidthScale As Single
        Dim ItemWidthScale As Single
        Dim ClearDataHgt As Integer
        Dim ClearDataWid As Integer
        Dim RowCount As Integer
        Dim HalfRowCount As Integer

        ' Drops the previous tiles. Without this, a rebuild after the channel count changes would
        ' stack new tiles over old ones.
        MVMonitor.panAllMonDisp.Controls.Clear()
        ' The tile geometry below is computed in an 816 by 435 design area. These two ratios
        ' convert design coordinates into the panel's real pixels.
        HeightScale = MVMonitor.panAllMonDisp.Height / 435
        WidthScale = MVMonitor.panAllMonDisp.Width / 816

        ' The channel count picks the number of columns and the sizes. 1 to 4 channels use one
        ' column, 5 to 8 use two, 9 to 12 use three, and 13 or more use four, with smaller fonts
        ' and narrower tiles as columns are added. The branches together cover every integer, so
        ' HalfRowCount is never zero in the division that follows.
        If MonChanCount < 5 Then
            HalfRowCount = 1
            ItemWidthScale = 1.852
            FontScale = 1.415
            DataFontSize = 40
            LabelFontSize = 12
            FontAdj = 10
        ElseIf MonChanCount < 9 Then
            HalfRowCount = 2
            ItemWidthScale = 1.852
            FontScale = 1.415
            DataFontSize = 40
            LabelFontSize = 12
            FontAdj = 10
        ElseIf MonChanCount <= 12 Then
            HalfRowCount = 3
            ItemWidthScale = 1.31
            FontScale = 1.415
            DataFontSize = 28
            LabelFontSize = 12
            FontAdj = 2
        ElseIf MonChanCount > 12 Then
            HalfRowCount = 4
            FontScale = 1
            ItemWidthScale = 1
            DataFontSize = 22
            LabelFontSize = 10
            FontAdj = 0
        End If

        ' Ceiling division gives the rows per column. For 7 channels in 2 columns, 7 \ 2 = 3 and 3
        ' * 2 = 6 < 7, so RowCount becomes 4. With zero channels the first branch supplies one
        ' column, RowCount stays 0, and the tile loop does not run.
        RowCount = MonChanCount \ HalfRowCount
        If MonChanCount > (RowCount * HalfRowCount) Then
            RowCount = RowCount + 1
        End If
        ' Tile size in design units. Storing a Single into an Integer rounds it. With 5 to 8
        ' channels, the width is 190 * 1.852 = 351.88, stored as 352, and the height is 65 * 1.415
        ' = 91.975, stored as 92.
        ClearDataWid = 190 * ItemWidthScale
        ClearDataHgt = 65 * FontScale
        'cleared data pane heights were determined by trial and error for each # of rows in portrait mode

        RectW = (816 - (ClearDataWid * HalfRowCount)) / (HalfRowCount + 1)
        ' The space left after the tiles is split evenly into HalfRowCount + 1 horizontal and
        ' RowCount + 1 vertical margins. For 7 channels, RectW = (816 - 704) / 3 = 37 and RectH =
        ' (435 - 368) / 5 = 13. From here on RectW and RectH act as the running left and top of
        ' the current tile.
        RectH = (435 - (ClearDataHgt * RowCount)) / (RowCount + 1)
        ' row_Zero keeps the first top margin so each new column restarts at the top. panw and
        ' panh are one tile plus one margin, which for 7 channels is 389 across and 105 down.
        row_Zero = RectH
        panw = RectW + ClearDataWid
        panh = RectH + ClearDataHgt
        row = 1
        ' Fills tiles 0 to MonChanCount - 1, reading the monitor setup row with the same index.
        For Item = 0 To (MonChanCount - 1)              'use less than to allow for 0 return of ActiveData2(0) string values of "UnMon"
            ' Position of the chosen entry in this row's monitor item combo: 0 to 15 for PVs and
            ' 16 to 19 for Math. It offsets the display format lookup further down.
            Ch1PosAdj = cboMonItem(Item).SelectedIndex
            ' When the current column already holds RowCount tiles, moves to the top of the next
            ' column. For 7 channels, items 0 to 3 fill the first column, and item 4 starts the
            ' second at design left 37 + 389 = 426.
            If row > RowCount Then
                row = 1
                RectH = row_Zero
                RectW = RectW + panw
            End If
            'added code below to setup Tags and then Display Data and Units
            lblDisplayTag(Item) = New Label
            ' The tag label takes the text typed in the matching monitor setup row. It sits 10
            ' design units right of the tile's left edge and 10 above its top, so it lies outside
            ' the tile border.
            lblDisplayTag(Item).Text = txtMonTag(Item).Text
            lblDisplayTag(Item).AutoSize = True
            lblDisplayTag(Item).Tag = Item 'that was IDnum  before NEW
            lblDisplayTag(Item).Font = New Font("Sans Serif", LabelFontSize, FontStyle.Regular)
            ' The design position is multiplied by the panel scale ratios only at this point.
            ' RectW and RectH themselves stay in design units so the column and row steps remain
            ' exact.
            lblDisplayTag(Item).Location = New Point((RectW + 10) * WidthScale, (RectH - 10) * HeightScale)
            MVMonitor.panAllMonDisp.Controls.Add(lblDisplayTag(Item))

            panDisplayData(Item) = New Panel
            panDisplayData(Item).Tag = Item
            panDisplayData(Item).BorderStyle = BorderStyle.FixedSingle
            panDisplayData(Item).Height = ClearDataHgt * HeightScale 'was 50
            panDisplayData(Item).Width = ClearDataWid * HeightScale 'was 190 now scaled by heightscale just like height
            panDisplayData(Item).Location = New Point(RectW * WidthScale, RectH * HeightScale)
            MVMonitor.panAllMonDisp.Controls.Add(panDisplayData(Item))

            txtDisplayData(Item) = New TextBox
            txtDisplayData(Item).Tag = Item
            txtDisplayData(Item).Height = 33 * FontScale
            txtDisplayData(Item).Width = 105 * ItemWidthScale
            ' The digits take the back color of the setup row's color swatch, so the color picked
            ' there becomes the readout color. The back color copies the tile's, and the box has
            ' no border, so the read-only box reads as plain text.
            txtDisplayData(Item).ForeColor = txtMonColor(Item).BackColor
            txtDisplayData(Item).BackColor = panDisplayData(Item).BackColor
            txtDisplayData(Item).TextAlign = HorizontalAlignment.Right
            txtDisplayData(Item).BorderStyle = BorderStyle.None
            txtDisplayData(Item).ReadOnly = True
            ' Select(0, 0) leaves no text highlighted in the read-only box.
            txtDisplayData(Item).Select(0, 0)
            txtDisplayData(Item).Font = New Font("Sans Serif", DataFontSize, FontStyle.Regular)
            ' Centres the readout vertically inside the tile: (tile design height - box height) /
            ' 2.
            y_pos = (ClearDataHgt - txtDisplayData(Item).Height) / 2
            txtDisplayData(Item).Location = New Point(11 * ItemWidthScale, y_pos)

            panDisplayData(Item).Controls.Add(txtDisplayData(Item))
            'After Layout of the Text box and label box is complete insert the text value "Tag" into the respective text boxes
            txtDisplayData(Item).Text = "------"
            'NOW do the same for Display Units 
            lblDisplayUnits(Item) = New Label
            lblDisplayUnits(Item).Text = txtMonUnits(Item).Text
            lblDisplayUnits(Item).AutoSize = True
            lblDisplayUnits(Item).Tag = Item
            lblDisplayUnits(Item).Font = New Font("Sans Serif", LabelFontSize, FontStyle.Regular)
            ' The units label's top is built on the centred y_pos, adding the box's top and
            ' subtracting half the label's height. It then goes to the right of the readout at 125
            ' design units times ItemWidthScale.
            y_pos = y_pos + (txtDisplayData(Item).Top - (lblDisplayUnits(Item).Height / 2)) 'was 95 but there was vertical displacement until I added the text label box height  so -26 -10+10-13
            lblDisplayUnits(Item).Location = New Point(125 * ItemWidthScale, y_pos)

            panDisplayData(Item).Controls.Add(lblDisplayUnits(Item))
            'do the same for the feet, inches and fractions texts and labels added 9/9/2010
            txtDisplayFeet(Item) = New TextBox
            ' The feet, inch and fraction readouts are three narrow boxes chained left to right.
            ' Each unit label sits directly after its box, and each following box starts after the
            ' previous label plus a gap of FontAdj * FontScale.
            txtDisplayFeet(Item).Tag = Item
            txtDisplayFeet(Item).Tag = Item
            txtDisplayFeet(Item).Width = 33 * ItemWidthScale
            txtDisplayFeet(Item).ForeColor = txtMonColor(Item).BackColor
            txtDisplayFeet(Item).BackColor = panDisplayData(Item).BackColor
            txtDisplayFeet(Item).TextAlign = HorizontalAlignment.Right
            txtDisplayFeet(Item).BorderStyle = BorderStyle.None
            txtDisplayFeet(Item).ReadOnly = True
            txtDisplayFeet(Item).Select(0, 0)
            txtDisplayFeet(Item).Font = New Font("Sans Serif", DataFontSize, FontStyle.Regular)
            y_pos = (ClearDataHgt - txtDisplayFeet(Item).Height) / 2
            ' Left edge of the feet box. With 1 to 8 channels this is (6 + 10) * 1.415 = 22.64,
            ' stored as 23, and each later gap is 10 * 1.415 = 14.15, rounded when added into col.
            col = (6 + FontAdj) * FontScale
            txtDisplayFeet(Item).Location = New Point(col, y_pos)
            panDisplayData(Item).Controls.Add(txtDisplayFeet(Item))
            txtDisplayFeet(Item).Text = "--"
            'NOW do the same for Display Units 
            lblDisplayFeet(Item) = New Label
            lblDisplayFeet(Item).Text = "FT"
            lblDisplayFeet(Item).AutoSize = True
            lblDisplayFeet(Item).Tag = Item
            lblDisplayFeet(Item).Font = New Font("Sans Serif", LabelFontSize, FontStyle.Regular)
            ' Each unit label is raised by a third of its own height above the box's centred top.
            y_pos = y_pos - (lblDisplayFeet(Item).Height / 3)
            ' The FT label starts where the feet box ends, so a wider box pushes the whole chain
            ' to the right.
            col = txtDisplayFeet(Item).Left + txtDisplayFeet(Item).Width
            lblDisplayFeet(Item).Location = New Point(col, y_pos)

            panDisplayData(Item).Controls.Add(lblDisplayFeet(Item))

            'INCHES txt
            txtDisplayInch(Item) = New TextBox
            txtDisplayInch(Item).Tag = Item
            txtDisplayInch(Item).Tag = Item
            txtDisplayInch(Item).Width = 33 * ItemWidthScale
            txtDisplayInch(Item).ForeColor = txtMonColor(Item).BackColor
            txtDisplayInch(Item).BackColor = panDisplayData(Item).BackColor
            txtDisplayInch(Item).TextAlign = HorizontalAlignment.Right
            txtDisplayInch(Item).BorderStyle = BorderStyle.None
            txtDisplayInch(Item).ReadOnly = True
            txtDisplayInch(Item).Select(0, 0)
            txtDisplayInch(Item).Font = New Font("Sans Serif", DataFontSize, FontStyle.Regular)
            y_pos = (ClearDataHgt - txtDisplayInch(Item).Height) / 2
            ' The inch box follows the FT label after the FontAdj gap. With 13 or more channels
            ' FontAdj is 0, so the boxes butt directly against the labels.
            col = lblDisplayFeet(Item).Left + lblDisplayFeet(Item).Width + ((FontAdj) * FontScale)
            txtDisplayInch(Item).Location = New Point(col, y_pos)
            panDisplayData(Item).Controls.Add(txtDisplayInch(Item))
            txtDisplayInch(Item).Text = "--"

            'NOW do the same for Display Units 
            lblDisplayInch(Item) = New Label
            lblDisplayInch(Item).Text = "IN"
            lblDisplayInch(Item).AutoSize = True
            lblDisplayInch(Item).Tag = Item
            lblDisplayInch(Item).Font = New Font("Sans Serif", LabelFontSize, FontStyle.Regular)
            y_pos = y_pos - (lblDisplayInch(Item).Height / 3)
            col = txtDisplayInch(Item).Left + txtDisplayInch(Item).Width
            lblDisplayInch(Item).Location = New Point(col, y_pos)

            panDisplayData(Item).Controls.Add(lblDisplayInch(Item))
            'FRACTION txt
            txtDisplayFract(Item) = New TextBox
            txtDisplayFract(Item).Tag = Item
            txtDisplayFract(Item).Tag = Item
            txtDisplayFract(Item).Width = 33 * ItemWidthScale
            txtDisplayFract(Item).ForeColor = txtMonColor(Item).BackColor
            txtDisplayFract(Item).BackColor = panDisplayData(Item).BackColor
            txtDisplayFract(Item).TextAlign = HorizontalAlignment.Right
            txtDisplayFract(Item).BorderStyle = BorderStyle.None
            txtDisplayFract(Item).ReadOnly = True
            txtDisplayFract(Item).Select(0, 0)
            txtDisplayFract(Item).Font = New Font("Sans Serif", DataFontSize, FontStyle.Regular)
            y_pos = (ClearDataHgt - txtDisplayFract(Item).Height) / 2
            ' The fraction box follows the IN label after the same gap. The fraction label text is
            ' then set by the format check below.
            col = lblDisplayInch(Item).Left + lblDisplayInch(Item).Width + ((FontAdj) * FontScale)
            txtDisplayFract(Item).Location = New Point(col, y_pos)
            panDisplayData(Item).Controls.Add(txtDisplayFract(Item))
            txtDisplayFract(Item).Text = "--"

            'NOW do the same for Display Units 
            lblDisplayFract(Item) = New Label
            lblDisplayFract(Item).Text = "16th"
            lblDisplayFract(Item).AutoSize = True
            lblDisplayFract(Item).Tag = Item
            lblDisplayFract(Item).Font = New Font("Sans Serif", LabelFontSize, FontStyle.Regular)
            y_pos = y_pos - (lblDisplayFract(Item).Height / 3)
            col = txtDisplayFract(Item).Left + txtDisplayFract(Item).Width
            lblDisplayFract(Item).Location = New Point(col, y_pos)

            panDisplayData(Item).Controls.Add(lblDisplayFract(Item))            'NOW ONLY SHOW THE FEET, INCHES, Denominator only if in that particular format
            'inputs should already be formated when the item is entered
            MonMathIndex = get_data_array_index("PV Display Format")
            ' Format "0" shows only the decimal readout and units. Any other value hides them and
            ' shows the feet, inch and fraction readouts instead.
            If ActiveData2(MonMathIndex + Ch1PosAdj).StrValue = "0" Then
                txtDisplayData(Item).Visible = True
                lblDisplayUnits(Item).Visible = True
                txtDisplayFeet(Item).Visible = False
                lblDisplayFeet(Item).Visible = False
                txtDisplayInch(Item).Visible = False
                lblDisplayInch(Item).Visible = False
                txtDisplayFract(Item).Visible = False
                lblDisplayFract(Item).Visible = False
            Else
                txtDisplayData(Item).Visible = False
                lblDisplayUnits(Item).Visible = False
                txtDisplayFeet(Item).Visible = True
                lblDisplayFeet(Item).Visible = True
                txtDisplayInch(Item).Visible = True
                lblDisplayInch(Item).Visible = True
                txtDisplayFract(Item).Visible = True
                lblDisplayFract(Item).Visible = True
                'see if 8th of 16th mode is setup for display format of feet-inches fractions
                If ActiveData2(MonMathIndex + Ch1PosAdj).StrValue = "1" Then
                    ' Format "1" labels the fraction as "16th", and every other non-zero value
                    ' labels it "8th". Both orders match the setup tab's format list: Decimal, 1 /
                    ' 16, 1 / 8.
                    lblDisplayFract(Item).Text = "16th"
                Else
                    lblDisplayFract(Item).Text = "8th"
                End If
                'note there is no current 8a and 16th format strings
            End If

            ' Moves one tile step down the current column. The column change is handled at the top
            ' of the next pass.
            row = row + 1
            RectH = RectH + panh   'new final correct code June 30 2021
        Next
        ' Guarded so that zero channels never touch slot 0, which this build did not fill.
        If MonChanCount > 0 Then txtDisplayData(0).Select(0, 0)   'placed this in since 5-3-2018 0 items selected
        ' Leaves focus on txtMonDummy rather than on any of the new display boxes.
        MVMonitor.ActiveControl = MVMonitor.txtMonDummy
    End Sub
    ''' <summary>
    ''' Recreates the custom-monitor rows on MVCustomMon.panMonSetup_2 from MVStartupState. It
    ''' builds one row per saved real item, then a single red "Add" row when it meets the 100
    ''' marker. MonChanCount is reset here and counts only the real rows. The OK button stays
    ''' disabled unless at least one real row is built.
    ''' </summary>
    Sub build_monitor_setup()
        Dim row As Integer
        Dim col As Integer
        Dim panw As Integer
        Dim pana As Integer
        Dim panHeight As Single
        Dim panWidth As Single

        ' Starts from zero so that a rebuild counts the saved rows afresh.
        MonChanCount = 0
        MVCustomMon.butOK.Enabled = False
        'increased height from 192 to 265 (and changed that of 2nd panel to 245 accordingly before July 13 2021 which was 192 previously
        ReDim firstMonStr(20)
        ' Items list for every monitor combo: positions 0 to 15 are PVs, 16 to 19 are Math, and 20
        ' is "None". The saved MVStartupState.Items values are compared against these positions
        ' below.
        firstMonStr(0) = "PV 1"
        firstMonStr(1) = "PV 2"
        firstMonStr(2) = "PV 3"
        firstMonStr(3) = "PV 4"
        firstMonStr(4) = "PV 5"
        firstMonStr(5) = "PV 6"
        firstMonStr(6) = "PV 7"
        firstMonStr(7) = "PV 8"
        firstMonStr(8) = "PV 9"
        firstMonStr(9) = "PV 10"
        firstMonStr(10) = "PV 11"
        firstMonStr(11) = "PV 12"
        firstMonStr(12) = "PV 13"
        firstMonStr(13) = "PV 14"
        firstMonStr(14) = "PV 15"
        firstMonStr(15) = "PV 16"
        firstMonStr(16) = "Math 1"
        firstMonStr(17) = "Math 2"
        firstMonStr(18) = "Math 3"
        firstMonStr(19) = "Math 4"
        firstMonStr(20) = "None"
        ' firstMonStr has 21 entries, so MonCBOcount becomes 20, the position of "None".
        MonCBOcount = firstMonStr.Count - 1  'changed from <= 4 below Mar 25 2019
        'create a panel for each monitor chan
        'in line with the screen  
        panHeight = MVCustomMon.panMonSetup_2.Height / 211
        ' The row layout is written for a 445 by 211 design panel, and these ratios scale it to
        ' the live panel.
        panWidth = MVCustomMon.panMonSetup_2.Width / 445
        ' panw is the fixed left margin and pana is the running row top, both in design units.
        ' Rows sit 30 units apart.
        panw = 20
        pana = 5
        row = 0
        col = 0
        ' col walks the twenty saved slots, 0 to 19, while row counts only the rows actually
        ' built. The two differ whenever a slot is skipped.
        Do
            'changes made Jan 25 2019 to allow for up to 20 PVs for math functions so new monitor channels are also 20

            If (MVStartupState.Items(col) < MonCBOcount Or MVStartupState.Items(col) = 100) Then

                ' A slot gets a row only if its value is a real item (below 20) or the 100 marker.
                ' For example, saved items 0, 16, 20, 3, 100 give rows "PV 1", "Math 1" and "PV
                ' 4", skip the "None" slot, and then add an "Add" row, leaving MonChanCount at 3.
                cboMonItem(row) = New ComboBox
                ' SelectedIndex is set before the handlers and items exist, so this assignment
                ' raises no handled event.
                cboMonItem(row).SelectedIndex = -1
                cboMonItem(row).Tag = row ' 0 filter ch1
                cboMonItem(row).Height = 20 * panHeight
                cboMonItem(row).Width = 80 * panWidth
                cboMonItem(row).Location = New Point(panw * panWidth, pana * panHeight)
                ' The handlers are attached before the items load. The later set_cbo_index call
                ' can therefore reach cboMonItem_Changed while the rows are still being built.
                AddHandler cboMonItem(row).SelectedIndexChanged, AddressOf cboMonItem_Changed
                AddHandler cboMonItem(row).KeyPress, AddressOf cboMonItem_KeyPress
                MVCustomMon.panMonSetup_2.Controls.Add(cboMonItem(row))

                cboMonItem(row).Items.Clear() 'code mod 10-15-2008
                cboMonItem(row).Items.AddRange(firstMonStr)

                ' The color swatch stores the channel color in its BackColor, which the monitor
                ' display copies as the digit color. Its Tag tells txtMonColor_Click which row was
                ' clicked.
                txtMonColor(row) = New TextBox
                txtMonColor(row).Tag = row    'this is the id for the color setting sub
                txtMonColor(row).Height = 20 * panHeight
                txtMonColor(row).Width = 75 * panWidth
                txtMonColor(row).Location = New Point((panw + 100) * panWidth, pana * panHeight)
                AddHandler txtMonColor(row).Click, AddressOf txtMonColor_Click
                MVCustomMon.panMonSetup_2.Controls.Add(txtMonColor(row))

                txtMonTag(row) = New TextBox
                txtMonTag(row).Tag = row    'this is the id for the DIM setting sub
                txtMonTag(row).Height = 20 * panHeight
                txtMonTag(row).Width = 100 * panWidth
                txtMonTag(row).Location = New Point((panw + 195) * panWidth, pana * panHeight)
                MVCustomMon.panMonSetup_2.Controls.Add(txtMonTag(row))

                txtMonUnits(row) = New TextBox
                txtMonUnits(row).Tag = row
                txtMonUnits(row).Height = 20 * panHeight
                txtMonUnits(row).Width = 70 * panWidth
                txtMonUnits(row).Location = New Point((panw + 315) * panWidth, pana * panHeight)
                MVCustomMon.panMonSetup_2.Controls.Add(txtMonUnits(row))
                ' For a real item, the row is filled from the saved state. The stored color is an
                ' ARGB integer turned back into a Color.
                If MVStartupState.Items(col) <> 100 Then
                    'set the item for this channel
                    set_cbo_index(cboMonItem(row), MVStartupState.Items(col))
                    txtMonColor(row).BackColor = Drawing.Color.FromArgb(MVStartupState.ItemColor(col))
                    txtMonTag(row).Text = MVStartupState.Tags(col)
                    txtMonUnits(row).Text = MVStartupState.Units(col)
                    MonChanCount = MonChanCount + 1
                    MVCustomMon.butOK.Enabled = True
                Else
                    ' On the 100 marker, a red placeholder labelled "Add" ends the loop, so slots
                    ' after the first 100 are never read and do not count toward MonChanCount.
                    txtMonColor(row).BackColor = Color.Red
                    cboMonItem(row).Text = "Add"
                    Exit Do
                End If
                ' Only rows that were built move the layout down and advance the row index.
                row = row + 1
                pana = pana + 30
            End If
            col = col + 1
        Loop Until (col > 19)

    End Sub





    ''' <summary>
    ''' Builds the main and small display strips on MVConfig.panDisplay. Each strip has 16 numbered
    ''' check boxes, all checked at first, laid out in two rows of eight. It runs only once.
    ''' </summary>
    Sub build_disp_lists()
        If Disp_List_Exist = True Then Exit Sub
        Dim count As Integer
        Dim row As Integer
        Dim col As Integer
        Dim panw As Integer
        Dim pana As Integer
        Dim HeightScale As Single
        Dim WidthScale As Single

        ' Layout is written for a 462 by 221 design panel.
        HeightScale = MVConfig.panDisplay.Height / 221
        WidthScale = MVConfig.panDisplay.Width / 462
        panw = 94
        pana = 45
        count = 0
        Do
            ' With eight boxes per row, count \ 8 is the row and the remainder is the column. Box
            ' 11 lands in row 1, column 3, at design x 94 + 3 * 45 = 229 and y 45 + 23 = 68 in the
            ' main strip.
            row = count \ 8
            col = count - (row * 8)
            chkMainDispList(count) = New CheckBox
            ' Text shows the 1-based number, while Tag keeps the 0-based slot that the click
            ' handler receives.
            chkMainDispList(count).Text = count + 1
            chkMainDispList(count).CheckAlign = ContentAlignment.MiddleRight
            chkMainDispList(count).Checked = True
            chkMainDispList(count).Tag = count
            chkMainDispList(count).Height = 17 * HeightScale
            chkMainDispList(count).Width = 38 * WidthScale
            chkMainDispList(count).Location = New Point((panw + (col * 45)) * WidthScale, (pana + (row * 23)) * HeightScale)
            AddHandler chkMainDispList(count).Click, AddressOf chkMainDispList_Click
            MVConfig.panDisplay.Controls.Add(chkMainDispList(count))
            count = count + 1
        Loop Until count > 15

        ' The small strip reuses the same grid with its top moved down to 130, so its second row
        ' sits at 153.
        pana = 130
        count = 0
        Do

            row = count \ 8
            col = count - (row * 8)

            chkSmallDispList(count) = New CheckBox
            chkSmallDispList(count).Text = count + 1
            chkSmallDispList(count).CheckAlign = ContentAlignment.MiddleRight
            chkSmallDispList(count).Checked = True
            chkSmallDispList(count).Tag = count
            chkSmallDispList(count).Height = 17 * HeightScale
            chkSmallDispList(count).Width = 38 * WidthScale
            chkSmallDispList(count).Location = New Point((panw + (col * 45)) * WidthScale, (pana + (row * 23)) * HeightScale)
            AddHandler chkSmallDispList(count).Click, AddressOf chkSmallDispList_Click
            MVConfig.panDisplay.Controls.Add(chkSmallDispList(count))
            count = count + 1
        Loop Until count > 15
        Disp_List_Exist = True
    End Sub
    ''' <summary>
    ''' On each of the four math tab pages, builds the adder and factor boxes and the Math 1 group.
    ''' The Math 1 group is a function combo, two PV sources and 16 additional-PV check boxes. It
    ''' also builds the Math 2 group, whose sources are the four math channels, each with a check
    ''' box. It runs once and takes its title font from lblSetup, so build_setup_tabs must run
    ''' first.
    ''' </summary>
    Sub build_math_tabs()
        If Math_Tabs_Exist = True Then Exit Sub
        Dim Math_adder_x As Integer
        Dim Math_factor_x As Integer
        Dim Math_func_y As Integer
        Dim chkcount As Integer
        Dim row As Integer
        Dim col As Integer
        Dim MKey As Integer
        Dim HeightScale As Single
        Dim WidthScale As Single

        ' Every math page is laid out with the first page's scale, using a 408 by 166 design size.
        HeightScale = MVConfig.TabMath_1.Height / 166
        WidthScale = MVConfig.TabMath_1.Width / 408

        For MKey = 0 To 3
            lblMathTitle(MKey) = New Label
            lblMathTitle(MKey).Text = "Math"
            ' Needs lblSetup(MKey) to exist already, which build_panels ensures by building the
            ' setup tabs before this.
            lblMathTitle(MKey).Font = New Font(lblSetup(MKey).Font, FontStyle.Bold)
            lblMathTitle(MKey).Tag = MKey
            lblMathTitle(MKey).AutoSize = True
            lblMathTitle(MKey).Location = New Point(187 * WidthScale, 6 * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathTitle(MKey))

            ' Two label and input columns: labels at x 20 and 220, with their inputs 90 further
            ' right at 110 and 310. Math_func_y is the running row top and restarts at 33 on every
            ' page.
            Math_adder_x = 20
            Math_factor_x = 220
            Math_func_y = 33
            lblAdder(MKey) = New Label
            lblAdder(MKey).Text = "Adder"
            lblAdder(MKey).Tag = MKey
            lblAdder(MKey).AutoSize = True
            lblAdder(MKey).Location = New Point(Math_adder_x * WidthScale, (Math_func_y + 3) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblAdder(MKey))

            txtAdder(MKey) = New TextBox
            txtAdder(MKey).Tag = MKey
            txtAdder(MKey).Height = 20 * HeightScale
            txtAdder(MKey).Width = 72 * WidthScale
            txtAdder(MKey).Location = New Point((Math_adder_x + 90) * WidthScale, Math_func_y * HeightScale)
            AddHandler txtAdder(MKey).Leave, AddressOf txtAdder_Leave
            AddHandler txtAdder(MKey).KeyPress, AddressOf txtAdder_KeyPress
            MVConfig.tabMath.TabPages(MKey).Controls.Add(txtAdder(MKey))

            lblFactor(MKey) = New Label
            lblFactor(MKey).Text = "Factor"
            lblFactor(MKey).Tag = MKey
            lblFactor(MKey).AutoSize = True
            lblFactor(MKey).Location = New Point(Math_factor_x * WidthScale, (Math_func_y + 3) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblFactor(MKey))

            txtFactor(MKey) = New TextBox
            txtFactor(MKey).Tag = MKey
            txtFactor(MKey).Height = 20 * HeightScale
            txtFactor(MKey).Width = 72 * WidthScale
            txtFactor(MKey).Location = New Point((Math_factor_x + 90) * WidthScale, Math_func_y * HeightScale)
            AddHandler txtFactor(MKey).Leave, AddressOf txtFactor_Leave
            AddHandler txtFactor(MKey).KeyPress, AddressOf txtFactor_KeyPress
            MVConfig.tabMath.TabPages(MKey).Controls.Add(txtFactor(MKey))

            ' Rows step 30 apart: 33 for adder and factor, 63 for the Math 1 function and first
            ' PV, and 93 for the second PV.
            Math_func_y = Math_func_y + 30
            'note widths are 72, spacings are 46x4, 52x3,62*2 ,100*1

            lblMathF1(MKey) = New Label
            lblMathF1(MKey).Text = "Math 1 Function"
            lblMathF1(MKey).Tag = MKey
            lblMathF1(MKey).AutoSize = True
            lblMathF1(MKey).Location = New Point(Math_adder_x * WidthScale, (Math_func_y + 3) * HeightScale) 'was +30
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathF1(MKey))

            cboMathF1(MKey) = New ComboBox
            cboMathF1(MKey).SelectedIndex = -1
            cboMathF1(MKey).Tag = MKey
            cboMathF1(MKey).Height = 20 * HeightScale
            cboMathF1(MKey).Width = 72 * WidthScale
            cboMathF1(MKey).Location = New Point((Math_adder_x + 90) * WidthScale, Math_func_y * HeightScale) 'was +60
            AddHandler cboMathF1(MKey).SelectedIndexChanged, AddressOf cboMathF1_Changed
            AddHandler cboMathF1(MKey).KeyPress, AddressOf cboMathF1_KeyPress
            MVConfig.tabMath.TabPages(MKey).Controls.Add(cboMathF1(MKey))
            cboMathF1(MKey).Items.Clear()
            ' The handler sees positions 0 to 12 of this function list. The Math 2 list repeats
            ' only the first six.
            cboMathF1(MKey).Items.AddRange(New Object() {"Sum  ", "diF   ", "diFAbS", "AVG   ", "multi", "diVidE", "Hi-PV ", "Lo-PV ", "drAw ", "w AVG", "rAtio ", "ConcEn", "mAth2 "})
            'Old way multi-line substitutes l as 1

            lblMathF1Src1(MKey) = New Label
            lblMathF1Src1(MKey).Text = "First PV"
            lblMathF1Src1(MKey).Tag = MKey
            lblMathF1Src1(MKey).AutoSize = True
            lblMathF1Src1(MKey).Location = New Point(Math_factor_x * WidthScale, (Math_func_y + 3) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathF1Src1(MKey))

            cboMathF1Src1(MKey) = New ComboBox
            cboMathF1Src1(MKey).SelectedIndex = -1
            cboMathF1Src1(MKey).Tag = MKey
            cboMathF1Src1(MKey).Height = 20 * HeightScale 'changed from 27 to 20 Nov 3, 2016 & just now May 19, 2017
            cboMathF1Src1(MKey).Width = 72 * WidthScale 'changed from 56 to 72 Nov 3 2016
            cboMathF1Src1(MKey).Location = New Point((Math_factor_x + 90) * WidthScale, Math_func_y * HeightScale) 'was -30 then +60
            AddHandler cboMathF1Src1(MKey).SelectedIndexChanged, AddressOf cboMathF1Src1_Changed
            AddHandler cboMathF1Src1(MKey).KeyPress, AddressOf cboMathF1Src1_KeyPress
            MVConfig.tabMath.TabPages(MKey).Controls.Add(cboMathF1Src1(MKey))

            cboMathF1Src1(MKey).Items.Clear()
            ' Seventeen entries: PV 1 to PV 16 at positions 0 to 15, then "None" at 16. The second
            ' source list is identical.
            cboMathF1Src1(MKey).Items.AddRange(New Object() {"PV 1", "PV 2", "PV 3", "PV 4", "PV 5", "PV 6", "PV 7", "PV 8", "PV 9", "PV 10", "PV 11", "PV 12", "PV 13", "PV 14", "PV 15", "PV 16", "None"})
            '16 PVs not 10
            Math_func_y = Math_func_y + 30
            ' MLine1 saves the second-PV row top, 93, so the Math 2 group can restart there after
            ' the check box grid moves the running top further down.
            MVUtilities.MLine1 = Math_func_y

            lblMathF1Src2(MKey) = New Label
            lblMathF1Src2(MKey).Text = "Second PV"
            lblMathF1Src2(MKey).Tag = MKey
            lblMathF1Src2(MKey).AutoSize = True
            lblMathF1Src2(MKey).Location = New Point(Math_factor_x * WidthScale, (Math_func_y + 3) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathF1Src2(MKey))

            cboMathF1Src2(MKey) = New ComboBox
            cboMathF1Src2(MKey).SelectedIndex = -1
            cboMathF1Src2(MKey).Tag = MKey
            cboMathF1Src2(MKey).Height = 20 * HeightScale
            cboMathF1Src2(MKey).Width = 72 * WidthScale
            cboMathF1Src2(MKey).Location = New Point((Math_factor_x + 90) * WidthScale, Math_func_y * HeightScale) ' was+60
            AddHandler cboMathF1Src2(MKey).SelectedIndexChanged, AddressOf cboMathF1Src2_Changed
            AddHandler cboMathF1Src2(MKey).KeyPress, AddressOf cboMathF1Src2_KeyPress
            MVConfig.tabMath.TabPages(MKey).Controls.Add(cboMathF1Src2(MKey))

            cboMathF1Src2(MKey).Items.Clear()
            cboMathF1Src2(MKey).Items.AddRange(New Object() {"PV 1", "PV 2", "PV 3", "PV 4", "PV 5", "PV 6", "PV 7", "PV 8", "PV 9", "PV 10", "PV 11", "PV 12", "PV 13", "PV 14", "PV 15", "PV 16", "None"})
            'This was a grave error 16 PVs not 10
            'and if there are more PVs than we need more check boxes.  moved from 390 to 400 Sept
            lblMathF1AllPVs(MKey) = New Label
            lblMathF1AllPVs(MKey).Text = "Additional PVs"
            lblMathF1AllPVs(MKey).Tag = MKey
            lblMathF1AllPVs(MKey).AutoSize = True
            lblMathF1AllPVs(MKey).Location = New Point(Math_adder_x * WidthScale, (Math_func_y) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathF1AllPVs(MKey))

            ' The PV check boxes start 23 lower, at 116, in two rows of eight at 116 and 139,
            ' spaced 45 across from x 20.
            Math_func_y = Math_func_y + 23
            For chkcount = 0 To 15
                row = chkcount \ 8
                col = chkcount - (row * 8)
                chkMathF1AllPVs(MKey, chkcount) = New CheckBox
                chkMathF1AllPVs(MKey, chkcount).Text = chkcount + 1
                chkMathF1AllPVs(MKey, chkcount).Checked = False
                chkMathF1AllPVs(MKey, chkcount).CheckAlign = ContentAlignment.MiddleRight
                ' The Tag packs tab and PV into one number as MKey * 16 + chkcount. Tab 2 with PV
                ' 6 (chkcount 5) gives 37, and \ 16 and Mod 16 recover 2 and 5.
                chkMathF1AllPVs(MKey, chkcount).Tag = MKey * 16 + chkcount 'was 4
                chkMathF1AllPVs(MKey, chkcount).Height = 17 * HeightScale
                chkMathF1AllPVs(MKey, chkcount).Width = 38 * WidthScale
                chkMathF1AllPVs(MKey, chkcount).Location = New Point((Math_adder_x + (col * 45)) * WidthScale, ((Math_func_y + (row * 23))) * HeightScale)
                AddHandler chkMathF1AllPVs(MKey, chkcount).Click, AddressOf chkMathF1AllPVs_Click
                MVConfig.tabMath.TabPages(MKey).Controls.Add(chkMathF1AllPVs(MKey, chkcount))
            Next
            ' The Math 2 group restarts at y 93, the same rows as the second PV and the
            ' additional-PV grid, so the two groups share that area of the page.
            Math_func_y = MVUtilities.MLine1
            lblMathF2(MKey) = New Label
            lblMathF2(MKey).Text = "Math 2 Function"
            lblMathF2(MKey).Tag = MKey
            lblMathF2(MKey).AutoSize = True
            lblMathF2(MKey).Location = New Point(Math_adder_x * WidthScale, (Math_func_y + 3) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathF2(MKey))

            cboMathF2(MKey) = New ComboBox
            cboMathF2(MKey).SelectedIndex = -1
            cboMathF2(MKey).Tag = MKey
            cboMathF2(MKey).Height = 20 * HeightScale
            cboMathF2(MKey).Width = 72 * WidthScale
            cboMathF2(MKey).Location = New Point((Math_adder_x + 90) * WidthScale, Math_func_y * HeightScale) 'was +30 then +60
            AddHandler cboMathF2(MKey).SelectedIndexChanged, AddressOf cboMathF2_Changed
            AddHandler cboMathF2(MKey).KeyPress, AddressOf cboMathF2_KeyPress
            MVConfig.tabMath.TabPages(MKey).Controls.Add(cboMathF2(MKey))

            cboMathF2(MKey).Items.Clear()
            ' Math 2 offers only the first six functions, at positions 0 to 5.
            cboMathF2(MKey).Items.AddRange(New Object() {"Sum  ", "diF   ", "diFAbS", "AVG   ", "multi", "diVidE"})

            lblMathF2Src1(MKey) = New Label
            lblMathF2Src1(MKey).Text = "First PV"
            lblMathF2Src1(MKey).Tag = MKey
            lblMathF2Src1(MKey).AutoSize = True
            lblMathF2Src1(MKey).Location = New Point(Math_factor_x * WidthScale, (Math_func_y + 3) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathF2Src1(MKey))

            cboMathF2Src1(MKey) = New ComboBox
            cboMathF2Src1(MKey).SelectedIndex = -1
            cboMathF2Src1(MKey).Tag = MKey
            cboMathF2Src1(MKey).Height = 20 * HeightScale
            cboMathF2Src1(MKey).Width = 72 * WidthScale
            cboMathF2Src1(MKey).Location = New Point((Math_factor_x + 90) * WidthScale, Math_func_y * HeightScale) 'was +60
            AddHandler cboMathF2Src1(MKey).SelectedIndexChanged, AddressOf cboMathF2Src1_Changed
            AddHandler cboMathF2Src1(MKey).KeyPress, AddressOf cboMathF2Src1_KeyPress
            MVConfig.tabMath.TabPages(MKey).Controls.Add(cboMathF2Src1(MKey))

            cboMathF2Src1(MKey).Items.Clear()
            ' Sources C 1 to C 4 are at positions 0 to 3, with "None" at 4.
            cboMathF2Src1(MKey).Items.AddRange(New Object() {"C 1", "C 2", "C 3", "C 4", "None"})
            ' The second Math 2 source row sits at 123. The Math Channels label and its check
            ' boxes share that top.
            Math_func_y = Math_func_y + 30
            lblMathF2Src2(MKey) = New Label
            lblMathF2Src2(MKey).Text = "Second PV"
            lblMathF2Src2(MKey).Tag = MKey
            lblMathF2Src2(MKey).AutoSize = True
            lblMathF2Src2(MKey).Location = New Point(Math_factor_x * WidthScale, (Math_func_y + 3) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathF2Src2(MKey))

            cboMathF2Src2(MKey) = New ComboBox
            cboMathF2Src2(MKey).SelectedIndex = -1
            cboMathF2Src2(MKey).Tag = MKey
            cboMathF2Src2(MKey).Height = 20 * HeightScale
            cboMathF2Src2(MKey).Width = 72 * WidthScale
            cboMathF2Src2(MKey).Location = New Point((Math_factor_x + 90) * WidthScale, (Math_func_y) * HeightScale) 'was +60
            AddHandler cboMathF2Src2(MKey).SelectedIndexChanged, AddressOf cboMathF2Src2_Changed
            AddHandler cboMathF2Src2(MKey).KeyPress, AddressOf cboMathF2Src2_KeyPress
            MVConfig.tabMath.TabPages(MKey).Controls.Add(cboMathF2Src2(MKey))

            cboMathF2Src2(MKey).Items.Clear()
            cboMathF2Src2(MKey).Items.AddRange(New Object() {"C 1", "C 2", "C 3", "C 4", "None"})

            lblMathF2AllPVs(MKey) = New Label
            lblMathF2AllPVs(MKey).Text = "Math Channels"
            lblMathF2AllPVs(MKey).Tag = MKey
            lblMathF2AllPVs(MKey).AutoSize = True
            lblMathF2AllPVs(MKey).Location = New Point(Math_adder_x * WidthScale, (Math_func_y + 3) * HeightScale)
            MVConfig.tabMath.TabPages(MKey).Controls.Add(lblMathF2AllPVs(MKey))

            For chkcount = 0 To 3
                chkMathF2AllPVs(MKey, chkcount) = New CheckBox
                chkMathF2AllPVs(MKey, chkcount).Text = chkcount + 1
                chkMathF2AllPVs(MKey, chkcount).Checked = False
                chkMathF2AllPVs(MKey, chkcount).CheckAlign = ContentAlignment.MiddleRight
                ' The Tag packs tab and channel as MKey * 4 + chkcount. Tab 3 with channel 2
                ' (chkcount 1) gives 13.
                chkMathF2AllPVs(MKey, chkcount).Tag = MKey * 4 + chkcount
                chkMathF2AllPVs(MKey, chkcount).Height = 17 * HeightScale
                chkMathF2AllPVs(MKey, chkcount).Width = 38 * WidthScale
                ' A single row of four boxes starting at x 110, spaced 45 apart.
                chkMathF2AllPVs(MKey, chkcount).Location = New Point((Math_adder_x + 90 + (chkcount * 45)) * WidthScale, (Math_func_y) * HeightScale)
                AddHandler chkMathF2AllPVs(MKey, chkcount).Click, AddressOf chkMathF2AllPVs_Click
                MVConfig.tabMath.TabPages(MKey).Controls.Add(chkMathF2AllPVs(MKey, chkcount))
            Next
        Next
        Math_Tabs_Exist = True
    End Sub

    ''' <summary>
    ''' On the first four pages of tabGenSettings, builds a bold title and three label and text box
    ''' pairs: Filter Value, Bypass Value and Cutoff Value. Each box gets Leave and KeyPress
    ''' handlers and a Tag holding the page index. It runs once and also depends on lblSetup for its
    ''' font.
    ''' </summary>
    Sub build_filter_tabs()
        If Filter_Tabs_Exist = True Then Exit Sub
        Dim row As Integer
        Dim col As Integer
        Dim MKey As Integer
        Dim HeightScale As Single
        Dim WidthScale As Single

        ' All four pages use the scale of tabPV1GenSet against a 216 by 112 design size.
        HeightScale = MVConfig.tabPV1GenSet.Height / 112
        WidthScale = MVConfig.tabPV1GenSet.Width / 216

        For MKey = 0 To 3
            lblFilterTitle(MKey) = New Label
            lblFilterTitle(MKey).Text = "Filter Settings"
            lblFilterTitle(MKey).Font = New Font(lblSetup(MKey).Font, FontStyle.Bold)
            lblFilterTitle(MKey).Tag = MKey
            lblFilterTitle(MKey).AutoSize = True
            lblFilterTitle(MKey).Location = New Point(66 * WidthScale, 6 * HeightScale)
            MVConfig.tabGenSettings.TabPages(MKey).Controls.Add(lblFilterTitle(MKey))

            ' col is the label x and row the running top: 24, 54 and 84. Each input sits 92 to the
            ' right of its label.
            col = 20
            row = 24
            lblFilterValue(MKey) = New Label
            lblFilterValue(MKey).Text = "Filter Value"
            lblFilterValue(MKey).Tag = MKey
            lblFilterValue(MKey).AutoSize = True
            lblFilterValue(MKey).Location = New Point(col * WidthScale, (row + 3) * HeightScale)
            MVConfig.tabGenSettings.TabPages(MKey).Controls.Add(lblFilterValue(MKey))

            txtFilterValue(MKey) = New TextBox
            txtFilterValue(MKey).Tag = MKey
            txtFilterValue(MKey).Height = 20 * HeightScale
            txtFilterValue(MKey).Width = 81 * WidthScale
            txtFilterValue(MKey).Location = New Point((col + 92) * WidthScale, row * HeightScale)
            AddHandler txtFilterValue(MKey).Leave, AddressOf txtFilterValue_Leave
            AddHandler txtFilterValue(MKey).KeyPress, AddressOf txtFilterValue_KeyPress
            MVConfig.tabGenSettings.TabPages(MKey).Controls.Add(txtFilterValue(MKey))

            row = row + 30
            lblBypass(MKey) = New Label
            lblBypass(MKey).Text = "Bypass Value"
            lblBypass(MKey).Tag = MKey
            lblBypass(MKey).AutoSize = True
            lblBypass(MKey).Location = New Point(col * WidthScale, (row + 3) * HeightScale)
            MVConfig.tabGenSettings.TabPages(MKey).Controls.Add(lblBypass(MKey))

            txtBypass(MKey) = New TextBox
            txtBypass(MKey).Tag = MKey
            txtBypass(MKey).Height = 20 * HeightScale
            txtBypass(MKey).Width = 81 * WidthScale
            txtBypass(MKey).Location = New Point((col + 92) * WidthScale, row * HeightScale)
            AddHandler txtBypass(MKey).Leave, AddressOf txtBypass_Leave
            AddHandler txtBypass(MKey).KeyPress, AddressOf txtBypass_KeyPress
            MVConfig.tabGenSettings.TabPages(MKey).Controls.Add(txtBypass(MKey))

            row = row + 30
            lblCutoff(MKey) = New Label
            lblCutoff(MKey).Text = "Cutoff Value"
            lblCutoff(MKey).Tag = MKey
            lblCutoff(MKey).AutoSize = True
            lblCutoff(MKey).Location = New Point(col * WidthScale, (row + 3) * HeightScale)
            MVConfig.tabGenSettings.TabPages(MKey).Controls.Add(lblCutoff(MKey))

            txtCutoff(MKey) = New TextBox
            txtCutoff(MKey).Tag = MKey
            txtCutoff(MKey).Height = 20 * HeightScale
            txtCutoff(MKey).Width = 81 * WidthScale
            txtCutoff(MKey).Location = New Point((col + 92) * WidthScale, row * HeightScale)
            AddHandler txtCutoff(MKey).Leave, AddressOf txtCutoff_Leave
            AddHandler txtCutoff(MKey).KeyPress, AddressOf txtCutoff_KeyPress
            MVConfig.tabGenSettings.TabPages(MKey).Controls.Add(txtCutoff(MKey))
        Next
        Filter_Tabs_Exist = True
    End Sub

    Sub build_advanced_setup_tabs()
        If Adv_Tabs_Exist = True Then Exit Sub
        Dim WidthScale As Single
        Dim HeightScale As Single
        Dim row As Integer
        Dim col As Integer
        Dim ch As Integer

        ' All 20 advanced pages use the first page's scale against a 431 by 144 design size.
        HeightScale = MVConfig.tabPVF1.Height / 144
        WidthScale = MVConfig.tabPVF1.Width / 431
        For ch = 0 To 19
            lblSigInConditioning(ch) = New Label
            lblSigInConditioning(ch).Text = "Signal Input Conditioning"
            ' Uses lblSetup(ch) for all 20 channels, so the setup tabs must already exist with 20
            ' filled slots.
            lblSigInConditioning(ch).Font = New Font(lblSetup(ch).Font, FontStyle.Bold)
            lblSigInConditioning(ch).Tag = ch
            lblSigInConditioning(ch).AutoSize = True
            lblSigInConditioning(ch).Location = New Point(153 * WidthScale, 8 * HeightScale)
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(lblSigInConditioning(ch))
            row = 38
            col = 117

            cboFunction(ch) = New ComboBox
            cboFunction(ch).SelectedIndex = -1
            cboFunction(ch).Tag = ch
            cboFunction(ch).Height = 21 * HeightScale
            cboFunction(ch).Width = 134 * WidthScale
            cboFunction(ch).Location = New Point(col * WidthScale, row * HeightScale)
            AddHandler cboFunction(ch).SelectedIndexChanged, AddressOf cboFunction_Changed
            AddHandler cboFunction(ch).KeyPress, AddressOf cboFunction_KeyPress
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(cboFunction(ch))
            cboFunction(ch).Items.Clear()

            ' Channels 0 to 15 get four conditioning options, while channels 16 to 19 get only
            ' Linear and Square Root. Positions 2 and 3 therefore exist only on the first 16
            ' pages.
            If ch < 16 Then                                 'can only use rht on true input sample channels not math or alarms
                cboFunction(ch).Items.AddRange(New Object() {"Linear", "Square Root", "Prog Exponent", "RHT"})
                'tooltip comment for rht on V3GUI = a function for rapid pointer movements for situations when the input register changes by 25% or more of the calibrated range 45778ish
            Else
                cboFunction(ch).Items.AddRange(New Object() {"Linear", "Square Root"})
            End If

            ' The exponent pair and the diameter pair share the same spot at row 68. At build time
            ' the exponent pair is hidden and the diameter pair is visible, so only one shows
            ' there.
            row = row + 30
            lblExponent(ch) = New Label
            lblExponent(ch).Text = "Exponent"
            lblExponent(ch).Visible = False
            lblExponent(ch).Tag = ch
            lblExponent(ch).AutoSize = True
            lblExponent(ch).Location = New Point(col * WidthScale, (row + 3) * HeightScale)
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(lblExponent(ch))

            txtExponent(ch) = New TextBox
            txtExponent(ch).Visible = False
            txtExponent(ch).Tag = ch
            txtExponent(ch).Height = 20 * HeightScale
            txtExponent(ch).Width = 81 * WidthScale
            txtExponent(ch).Location = New Point((col + 52) * WidthScale, row * HeightScale)
            AddHandler txtExponent(ch).Leave, AddressOf txtExponent_Leave
            AddHandler txtExponent(ch).KeyPress, AddressOf txtExponent_KeyPress
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(txtExponent(ch))

            lblDiameter(ch) = New Label
            lblDiameter(ch).Text = "Diameter"
            lblDiameter(ch).Visible = True
            lblDiameter(ch).Tag = ch
            lblDiameter(ch).AutoSize = True
            lblDiameter(ch).Location = New Point(col * WidthScale, (row + 3) * HeightScale)
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(lblDiameter(ch))

            txtDiameter(ch) = New TextBox
            txtDiameter(ch).Visible = True
            txtDiameter(ch).Tag = ch
            txtDiameter(ch).Height = 20 * HeightScale
            txtDiameter(ch).Width = 81 * WidthScale
            txtDiameter(ch).Location = New Point((col + 52) * WidthScale, row * HeightScale)
            AddHandler txtDiameter(ch).Enter, AddressOf txtDiameter_Enter
            AddHandler txtDiameter(ch).Leave, AddressOf txtDiameter_Leave
            AddHandler txtDiameter(ch).KeyPress, AddressOf txtDiameter_KeyPress
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(txtDiameter(ch))

            chkInchCm(ch) = New CheckBox                      '4/1/2017
            chkInchCm(ch).Text = "cm"
            ' The inch/cm check box starts checked with the text "cm". It sits on the diameter row
            ' at design x 263.
            chkInchCm(ch).Checked = True
            chkInchCm(ch).CheckAlign = ContentAlignment.MiddleRight                     '4/1/2017
            chkInchCm(ch).Tag = ch
            chkInchCm(ch).AutoSize = True
            chkInchCm(ch).Location = New Point((263) * WidthScale, (row + 3) * HeightScale)
            AddHandler chkInchCm(ch).Click, AddressOf chkInchCm_Click
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(chkInchCm(ch))

            ' The length row sits 30 lower, at 98, in the same columns as the diameter row.
            row = row + 30
            lblLength(ch) = New Label
            lblLength(ch).Text = "Length"
            lblLength(ch).Visible = True
            lblLength(ch).Tag = ch
            lblLength(ch).AutoSize = True
            lblLength(ch).Location = New Point(col * WidthScale, (row + 3) * HeightScale)
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(lblLength(ch))

            txtLength(ch) = New TextBox
            txtLength(ch).Visible = True
            txtLength(ch).Tag = ch
            txtLength(ch).Height = 20 * HeightScale
            txtLength(ch).Width = 81 * WidthScale
            txtLength(ch).Location = New Point((col + 52) * WidthScale, row * HeightScale)
            AddHandler txtLength(ch).Leave, AddressOf txtLength_Leave
            AddHandler txtLength(ch).KeyPress, AddressOf txtLength_KeyPress
            MVConfig.tabAdvancedSetup.TabPages(ch).Controls.Add(txtLength(ch))
        Next
        Adv_Tabs_Exist = True
    End Sub

    ''' <summary>
    ''' For each of the 20 setup pages, builds a left panel with tag, unit, display format and the
    ''' two decimal point combos. It also builds a right panel with the scale-point count, a
    ''' two-column table and Excel import and export buttons. It runs once, and the other tab
    ''' builders rely on the lblSetup labels it creates.
    ''' </summary>
    Sub build_setup_tabs()
        If Setup_Tabs_Exist = True Then Exit Sub    'code added Sept 16 2021
        Dim ch As Integer
        Dim row As Integer
        Dim col As Integer
        Dim panHeight As Single
        Dim panWidth As Single
        Dim HeightScale As Single
        Dim WidthScale As Single
        ' Page layout is written for a 578 by 335 design size.
        HeightScale = MVConfig.tabSetupPV1.Height / 335
        WidthScale = MVConfig.tabSetupPV1.Width / 578

        ' These first values are replaced inside the loop before any use.
        col = 13
        row = 10
        For ch = 0 To 19            'do for all 20 tabs
            '(Scan Settings Layout at top left)
            panSetup(ch) = New Panel
            panSetup(ch).Tag = ch
            panSetup(ch).BorderStyle = BorderStyle.FixedSingle
            panSetup(ch).Height = 168 * HeightScale
            panSetup(ch).Width = 237 * HeightScale
            panSetup(ch).Location = New Point(31 * WidthScale, 50 * HeightScale)
            MVConfig.tabSetup.TabPages(ch).Controls.Add(panSetup(ch))

            lblSetup(ch) = New Label
            lblSetup(ch).Text = "Modbus Scan Settings"
            lblSetup(ch).AutoSize = True
            lblSetup(ch).Tag = ch
            ' Builds the bold font from the new label's own default font.
            lblSetup(ch).Font = New Font(lblSetup(ch).Font, FontStyle.Bold)
            lblSetup(ch).Location = New Point(38 * WidthScale, 32 * HeightScale)
            MVConfig.tabSetup.TabPages(ch).Controls.Add(lblSetup(ch))

            ' Controls inside the panel are placed in the panel's own design space of 237 by 168.
            ' The factors are the panel's actual size over that design size, multiplied by the
            ' page scale.
            panHeight = panSetup(ch).Height / 168 * HeightScale
            panWidth = panSetup(ch).Width / 237 * WidthScale
            row = 14
            col = 15
            lblTag(ch) = New Label
            lblTag(ch).Text = "Tag"
            lblTag(ch).Tag = ch
            lblTag(ch).AutoSize = True
            lblTag(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panSetup(ch).Controls.Add(lblTag(ch))

            txtTag(ch) = New TextBox
            txtTag(ch).Text = "Tag"
            txtTag(ch).Tag = ch
            txtTag(ch).Height = 15 * panHeight
            txtTag(ch).Width = 60 * panWidth
            txtTag(ch).Location = New Point((col + 116) * panWidth, row * panHeight)
            ' The default text "Tag" is assigned before TextChanged is attached, so the default
            ' does not reach txtTag_Change. The same order holds for "Unit".
            AddHandler txtTag(ch).TextChanged, AddressOf txtTag_Change
            AddHandler txtTag(ch).KeyPress, AddressOf txtTag_KeyPress
            panSetup(ch).Controls.Add(txtTag(ch))

            row = row + 30
            lblUnit(ch) = New Label
            lblUnit(ch).Text = "Unit"
            lblUnit(ch).Tag = ch
            lblUnit(ch).AutoSize = True
            lblUnit(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panSetup(ch).Controls.Add(lblUnit(ch))

            txtUnit(ch) = New TextBox
            txtUnit(ch).Text = "Unit"
            txtUnit(ch).Tag = ch
            txtUnit(ch).Height = 15 * panHeight
            txtUnit(ch).Width = 60 * panWidth
            txtUnit(ch).Location = New Point((col + 116) * panWidth, row * panHeight)
            AddHandler txtUnit(ch).TextChanged, AddressOf txtUnit_Change
            AddHandler txtUnit(ch).KeyPress, AddressOf txtUnit_KeyPress
            panSetup(ch).Controls.Add(txtUnit(ch))

            row = row + 30
            lblDispForm(ch) = New Label
            lblDispForm(ch).Text = "Display Format"
            lblDispForm(ch).Tag = ch
            lblDispForm(ch).AutoSize = True
            lblDispForm(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panSetup(ch).Controls.Add(lblDispForm(ch))

            cboDispForm(ch) = New ComboBox
            cboDispForm(ch).SelectedIndex = -1
            cboDispForm(ch).Tag = ch
            cboDispForm(ch).Height = 21 * panHeight
            cboDispForm(ch).Width = 81 * panWidth
            cboDispForm(ch).Location = New Point((col + 116) * panWidth, row * panHeight)
            AddHandler cboDispForm(ch).SelectedIndexChanged, AddressOf cboDispForm_Changed
            AddHandler cboDispForm(ch).KeyPress, AddressOf cboDispForm_Keypress
            panSetup(ch).Controls.Add(cboDispForm(ch))
            cboDispForm(ch).Items.Clear()
            ' Display formats at positions 0 to 2: Decimal, 1 / 16 and 1 / 8.
            cboDispForm(ch).Items.AddRange(New Object() {"Decimal", "1 / 16", "1 / 8"})

            row = row + 30
            lblDispDP(ch) = New Label
            lblDispDP(ch).Text = "Display Decimal Point"
            lblDispDP(ch).Tag = ch
            lblDispDP(ch).AutoSize = True
            lblDispDP(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panSetup(ch).Controls.Add(lblDispDP(ch))

            cboDispDP(ch) = New ComboBox
            cboDispDP(ch).SelectedIndex = -1
            cboDispDP(ch).Tag = ch
            cboDispDP(ch).Height = 21 * panHeight
            cboDispDP(ch).Width = 82 * panWidth
            cboDispDP(ch).Location = New Point((col + 116) * panWidth, row * panHeight)
            AddHandler cboDispDP(ch).SelectedIndexChanged, AddressOf cboDispDP_Changed
            AddHandler cboDispDP(ch).KeyPress, AddressOf cboDispDP_KeyPress
            panSetup(ch).Controls.Add(cboDispDP(ch))
            cboDispDP(ch).Items.Clear()
            ' Position n means n digits after the point, from 0 for "dddddd" to 5 for "d.ddddd".
            ' The float list repeats the same six.
            cboDispDP(ch).Items.AddRange(New Object() {"dddddd", "ddddd.d", "dddd.dd", "ddd.ddd", "dd.dddd", "d.ddddd"})

            row = row + 30
            lblFloatDP(ch) = New Label
            lblFloatDP(ch).Text = "Float Decimal Point"
            lblFloatDP(ch).Tag = ch
            lblFloatDP(ch).AutoSize = True
            lblFloatDP(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panSetup(ch).Controls.Add(lblFloatDP(ch))

            cboFloatDP(ch) = New ComboBox
            cboFloatDP(ch).SelectedIndex = -1
            cboFloatDP(ch).Tag = ch
            cboFloatDP(ch).Height = 21 * panHeight
            cboFloatDP(ch).Width = 81 * panWidth
            cboFloatDP(ch).Location = New Point((col + 116) * panWidth, row * panHeight)
            AddHandler cboFloatDP(ch).SelectedIndexChanged, AddressOf cboFloatDP_Changed
            AddHandler cboFloatDP(ch).KeyPress, AddressOf cboFloatDP_KeyPress
            panSetup(ch).Controls.Add(cboFloatDP(ch))
            cboFloatDP(ch).Items.Clear()
            cboFloatDP(ch).Items.AddRange(New Object() {"dddddd", "ddddd.d", "dddd.dd", "ddd.ddd", "dd.dddd", "d.ddddd"})

            '(Scan Settings Layout at top left complete)

            '(Linerization Layout at left)
            panScale(ch) = New Panel
            ' The scale panel sits at design x 306 beside the settings panel and is 262 tall.
            panScale(ch).Tag = ch
            panScale(ch).BorderStyle = BorderStyle.FixedSingle
            panScale(ch).Height = 262 * HeightScale
            panScale(ch).Width = 237 * WidthScale
            panScale(ch).Location = New Point(306 * WidthScale, 50 * HeightScale)
            MVConfig.tabSetup.TabPages(ch).Controls.Add(panScale(ch))

            lblScale(ch) = New Label
            lblScale(ch).Text = "Modbus Scan Settings"
            lblScale(ch).AutoSize = True
            lblScale(ch).Tag = ch
            lblScale(ch).Font = New Font(lblScale(ch).Font, FontStyle.Bold)
            lblScale(ch).Location = New Point(313 * WidthScale, 32 * HeightScale)
            MVConfig.tabSetup.TabPages(ch).Controls.Add(lblScale(ch))

            panHeight = panScale(ch).Height / 262 * HeightScale
            panWidth = panScale(ch).Width / 237 * WidthScale
            row = 15
            col = 32
            lblScaleCount(ch) = New Label
            lblScaleCount(ch).Text = "Scale Points"
            lblScaleCount(ch).Tag = ch
            lblScaleCount(ch).AutoSize = True
            lblScaleCount(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panScale(ch).Controls.Add(lblScaleCount(ch))

            cboScaleCount(ch) = New ComboBox
            cboScaleCount(ch).SelectedIndex = -1
            cboScaleCount(ch).Tag = ch
            cboScaleCount(ch).Height = 21 * panHeight
            cboScaleCount(ch).Width = 83 * panWidth
            cboScaleCount(ch).Location = New Point((col + 85) * panWidth, row * panHeight)
            AddHandler cboScaleCount(ch).SelectedIndexChanged, AddressOf cboScaleCount_Changed
            AddHandler cboScaleCount(ch).KeyPress, AddressOf cboScaleCount_KeyPress
            panScale(ch).Controls.Add(cboScaleCount(ch))

            cboScaleCount(ch).Items.Clear()

            ' Only channels 0 and 1 offer 2 to 32 scale points, where position = count - 2, so 10
            ' points is position 8. The other channels get a single disabled "2" entry.
            If ch < 2 Then
                cboScaleCount(ch).Items.AddRange(New Object() {"2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32"})
                cboScaleCount(ch).Enabled = True
            Else
                cboScaleCount(ch).Items.AddRange(New Object() {"2"})
                cboScaleCount(ch).Enabled = False
                ' This preselect runs after cboScaleCount_Changed is attached, so that handler
                ' runs once for each of channels 2 to 19 during the build.
                cboScaleCount(ch).SelectedIndex = 0
            End If

            row = row + 15
            dgvScale(ch) = New DataGridView
            dgvScale(ch).Tag = ch
            ' Two named columns, Input and Display, each 62 pixels wide. The grid is read-only and
            ' users cannot add rows.
            dgvScale(ch).ColumnCount = 2
            dgvScale(ch).ColumnHeadersVisible = True
            dgvScale(ch).ColumnHeadersDefaultCellStyle.BackColor = SystemColors.Control
            dgvScale(ch).RowHeadersVisible = True
            dgvScale(ch).RowHeadersWidth = 50    'default is 112 so will need to reset, row header can take on input value like LAYER2
            dgvScale(ch).AllowUserToAddRows = False
            dgvScale(ch).ReadOnly = True
            dgvScale(ch).Columns(0).ReadOnly = True
            dgvScale(ch).Columns(1).ReadOnly = True
            dgvScale(ch).Columns(0).Name = "Input"
            dgvScale(ch).Columns(1).Name = "Display"
            dgvScale(ch).Columns(0).Width = 62
            dgvScale(ch).Columns(1).Width = 62
            dgvScale(ch).Height = 161 * panHeight 'set height equal to what you want to show (165 is good for 16 rows), DGV will add a scrollbar automatically
            dgvScale(ch).Width = 185 * panWidth 'set width equal to what you want to show, DGV will add a scrollbar automatically
            ' The grid sits at design 25, 46 inside the scale panel, below the scale-point row.
            dgvScale(ch).Location = New Point(25 * panWidth, 46 * panHeight)
            MVConfig.ttpConfig.SetToolTip(dgvScale(ch), "Enter the values for your Linearization points")
            AddHandler dgvScale(ch).KeyPress, AddressOf dgvScale_KeyPress
            AddHandler dgvScale(ch).PreviewKeyDown, AddressOf dgvScale_KeyDown
            AddHandler dgvScale(ch).CellEnter, AddressOf dgvScale_CellEnter
            AddHandler dgvScale(ch).CellLeave, AddressOf dgvScale_CellLeave
            panScale(ch).Controls.Add(dgvScale(ch))

            ' row and col are reused here as the top (232) and left (24) of the Excel buttons.
            ' These are scaled by the page factors, not the panel factors.
            row = 232
            col = 24
            butExcelImport(ch) = New Button
            butExcelImport(ch).Text = "Excel Import"
            butExcelImport(ch).Tag = ch
            butExcelImport(ch).Height = 21 * HeightScale
            butExcelImport(ch).Width = 83 * WidthScale
            butExcelImport(ch).Location = New Point(col * WidthScale, row * HeightScale)
            MVConfig.ttpConfig.SetToolTip(butExcelImport(ch), "Import your linearization table from Excel")
            AddHandler butExcelImport(ch).Click, AddressOf butExcelImport_Click
            panScale(ch).Controls.Add(butExcelImport(ch))

            butExcelExport(ch) = New Button
            butExcelExport(ch).Text = "Excel Export"
            butExcelExport(ch).Tag = ch
            butExcelExport(ch).Height = 21 * HeightScale
            butExcelExport(ch).Width = 83 * WidthScale
            butExcelExport(ch).Location = New Point((col + 103) * WidthScale, row * HeightScale)
            MVConfig.ttpConfig.SetToolTip(butExcelExport(ch), "Export your linearization table to Excel")
            AddHandler butExcelExport(ch).Click, AddressOf butExcelExport_Click
            panScale(ch).Controls.Add(butExcelExport(ch))

        Next
        Setup_Tabs_Exist = True
    End Sub
    ''' <summary>
    ''' For each of the 16 PV pages, builds a scan-settings panel and a data-settings panel. The
    ''' scan panel holds the enable box, slave ID, function code, register and 6-digit option. The
    ''' data panel holds the data type, binary/BCD, signed/unsigned and byte order choices. It runs
    ''' once.
    ''' </summary>
    Sub build_MBS_tabs()
        If MBS_Tabs_Exist = True Then Exit Sub
        Dim ch As Integer
        Dim row As Integer
        Dim col As Integer
        Dim panHeight As Single
        Dim SubPanHeight As Single
        Dim SubPanWidth As Single
        Dim panWidth As Single
        Dim biny As Integer
        Dim binx As Integer
        Dim HeightScale As Single
        Dim WidthScale As Single

        ' Page layout is written for a 335 by 338 design size.
        HeightScale = MVConfig.tabMBSPV1.Height / 338
        WidthScale = MVConfig.tabMBSPV1.Width / 335
        For ch = 0 To 15            'do for all 16 tabs
            '(Scan Settings Layout at top left)
            panModbusScan(ch) = New Panel
            panModbusScan(ch).Tag = ch
            panModbusScan(ch).BorderStyle = BorderStyle.FixedSingle
            panModbusScan(ch).Height = 130 * HeightScale
            panModbusScan(ch).Width = 275 * WidthScale
            'change to allow for 16 PV's (was 6 pvs)
            panModbusScan(ch).Location = New Point(27 * WidthScale, 25 * HeightScale)
            MVConfig.tabMBSSelections.TabPages(ch).Controls.Add(panModbusScan(ch))

            lblModbusScan(ch) = New Label
            lblModbusScan(ch).Text = "Modbus Scan Settings"
            lblModbusScan(ch).AutoSize = True
            lblModbusScan(ch).Tag = ch
            lblModbusScan(ch).Font = New Font(lblModbusScan(ch).Font, FontStyle.Bold)
            lblModbusScan(ch).Location = New Point(35 * WidthScale, 9 * HeightScale)
            MVConfig.tabMBSSelections.TabPages(ch).Controls.Add(lblModbusScan(ch))

            ' Inner factors for the scan panel: its actual size over its design size of 275 by
            ' 130, times the page scale. They are computed again later for the data panel.
            panHeight = panModbusScan(ch).Height / 130 * HeightScale
            panWidth = panModbusScan(ch).Width / 275 * WidthScale
            col = 17
            row = 12

            chkPVEnable(ch) = New CheckBox
            chkPVEnable(ch).AutoSize = False
            chkPVEnable(ch).CheckAlign = ContentAlignment.MiddleRight
            chkPVEnable(ch).Text = "Enable PV"
            ' Every PV starts enabled. The click handler receives the PV index through the Tag.
            chkPVEnable(ch).Checked = True
            chkPVEnable(ch).Tag = ch
            chkPVEnable(ch).Height = 20 * panHeight
            chkPVEnable(ch).Width = 104 * panWidth
            chkPVEnable(ch).Location = New Point(col * panWidth, row * panHeight)
            AddHandler chkPVEnable(ch).Click, AddressOf chkPVEnable_Click
            panModbusScan(ch).Controls.Add(chkPVEnable(ch))

            row = row + 25
            lblSlaveID(ch) = New Label
            lblSlaveID(ch).Text = "Slave ID"
            lblSlaveID(ch).Tag = ch
            lblSlaveID(ch).AutoSize = True
            lblSlaveID(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panModbusScan(ch).Controls.Add(lblSlaveID(ch))

            cboSlaveID(ch) = New ComboBox
            cboSlaveID(ch).SelectedIndex = -1
            cboSlaveID(ch).Tag = ch
            cboSlaveID(ch).Height = 21 * panHeight
            cboSlaveID(ch).Width = 145 * panWidth
            cboSlaveID(ch).Location = New Point((col + 87) * panWidth, row * panHeight)
            AddHandler cboSlaveID(ch).SelectedIndexChanged, AddressOf cboSlaveID_Changed
            AddHandler cboSlaveID(ch).KeyPress, AddressOf cboSlaveID_Keypress
            panModbusScan(ch).Controls.Add(cboSlaveID(ch))

            cboSlaveID(ch).Items.Clear()
            ' Positions 0 to 246 show the numeric IDs 1 to 247 (position i shows i + 1). The five
            ' text entries follow at positions 247 to 251, with "Error" last.
            For dp = 0 To 246
                cboSlaveID(ch).Items.Add(dp + 1)
            Next
            'Custom additions
            cboSlaveID(ch).Items.Add("Process Ch A Current")
            cboSlaveID(ch).Items.Add("Process Ch A Voltage")
            cboSlaveID(ch).Items.Add("Process Ch B Current")
            cboSlaveID(ch).Items.Add("Process Ch B Voltage")
            cboSlaveID(ch).Items.Add("Error")

            row = row + 30
            lblFunCode(ch) = New Label
            lblFunCode(ch).Text = "Function Code"
            lblFunCode(ch).AutoSize = True
            lblFunCode(ch).Tag = ch
            lblFunCode(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panModbusScan(ch).Controls.Add(lblFunCode(ch))

            cboFunCode(ch) = New ComboBox
            cboFunCode(ch).SelectedIndex = -1
            cboFunCode(ch).Tag = ch
            cboFunCode(ch).Height = 21 * panHeight
            cboFunCode(ch).Width = 81 * panWidth
            cboFunCode(ch).Location = New Point((col + 87) * panWidth, row * panHeight)
            AddHandler cboFunCode(ch).SelectedIndexChanged, AddressOf cboFunCode_Changed
            AddHandler cboFunCode(ch).KeyPress, AddressOf cboFunCode_Keypress
            panModbusScan(ch).Controls.Add(cboFunCode(ch))

            cboFunCode(ch).Items.Clear()
            ' Three function codes at positions 0 to 2.
            cboFunCode(ch).Items.AddRange(New Object() {"03", "04", "65"})
            'Custom function codes

            row = row + 30
            lblSlaveReg(ch) = New Label
            lblSlaveReg(ch).Text = "Slave Register"
            lblSlaveReg(ch).AutoSize = True
            lblSlaveReg(ch).Tag = ch
            lblSlaveReg(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panModbusScan(ch).Controls.Add(lblSlaveReg(ch))

            txtSlaveReg(ch) = New TextBox
            ' Register defaults to "1". The KeyPress and Leave handlers receive the PV index
            ' through the Tag.
            txtSlaveReg(ch).Text = "1"
            txtSlaveReg(ch).Tag = ch
            txtSlaveReg(ch).Height = 21 * panHeight
            txtSlaveReg(ch).Width = 81 * panWidth
            txtSlaveReg(ch).Location = New Point((col + 87) * panWidth, row * panHeight)
            AddHandler txtSlaveReg(ch).KeyPress, AddressOf txtSlaveReg_kp
            AddHandler txtSlaveReg(ch).Leave, AddressOf txtSlaveReg_lv
            panModbusScan(ch).Controls.Add(txtSlaveReg(ch))

            chk56Reg(ch) = New CheckBox
            chk56Reg(ch).Text = "6 Digit"
            chk56Reg(ch).CheckAlign = ContentAlignment.MiddleRight
            chk56Reg(ch).Checked = False
            chk56Reg(ch).AutoSize = True
            chk56Reg(ch).Tag = ch
            chk56Reg(ch).Height = 15 * panHeight
            chk56Reg(ch).Width = 80 * panWidth
            ' The 6 Digit box sits on the register row, 184 right of the label column.
            chk56Reg(ch).Location = New Point((col + 184) * panWidth, (row + 3) * panHeight)
            AddHandler chk56Reg(ch).Click, AddressOf chk56Reg_Click
            panModbusScan(ch).Controls.Add(chk56Reg(ch))

            '(Modbus Scan Data Layout at top left)
            panModbusData(ch) = New Panel
            panModbusData(ch).Tag = ch
            panModbusData(ch).BorderStyle = BorderStyle.FixedSingle
            panModbusData(ch).Height = 130 * HeightScale
            panModbusData(ch).Width = 275 * WidthScale
            panModbusData(ch).Location = New Point(27 * WidthScale, 183 * HeightScale)
            MVConfig.tabMBSSelections.TabPages(ch).Controls.Add(panModbusData(ch))

            lblModbusData(ch) = New Label
            lblModbusData(ch).Text = "Modbus Data Settings"
            lblModbusData(ch).AutoSize = True
            lblModbusData(ch).Tag = ch
            lblModbusData(ch).Font = New Font(lblModbusScan(ch).Font, FontStyle.Bold)
            lblModbusData(ch).Location = New Point(35 * WidthScale, 167 * HeightScale)
            MVConfig.tabMBSSelections.TabPages(ch).Controls.Add(lblModbusData(ch))

            panHeight = panModbusData(ch).Height / 130 * HeightScale
            panWidth = panModbusData(ch).Width / 275 * WidthScale
            col = 17
            row = 13

            lblScanDataType(ch) = New Label
            lblScanDataType(ch).Text = "Scan Data Type"
            lblScanDataType(ch).AutoSize = True
            lblScanDataType(ch).Tag = ch
            lblScanDataType(ch).Location = New Point(col * panWidth, (row + 3) * panHeight)
            panModbusData(ch).Controls.Add(lblScanDataType(ch))

            cboScanDataType(ch) = New ComboBox
            cboScanDataType(ch).SelectedIndex = -1
            cboScanDataType(ch).Tag = ch
            cboScanDataType(ch).Height = 21 * panHeight
            cboScanDataType(ch).Width = 81 * panWidth
            cboScanDataType(ch).Location = New Point((col + 87) * panWidth, row * panHeight)
            AddHandler cboScanDataType(ch).SelectedIndexChanged, AddressOf cboScanDataType_Changed
            AddHandler cboScanDataType(ch).KeyPress, AddressOf cboScanDataType_Keypress
            panModbusData(ch).Controls.Add(cboScanDataType(ch))

            cboScanDataType(ch).Items.Clear()
            cboScanDataType(ch).Items.AddRange(New Object() {"Short", "Long", "Float"})

            row = row + 30
            biny = 3
            binx = 4
            ' Binary and BCD get their own borderless panel, and Signed and Unsigned get another.
            ' WinForms allows one checked radio button per container, so the separate panels keep
            ' the two choices independent. All four buttons start unchecked.
            panBinBCD(ch) = New Panel
            panBinBCD(ch).Tag = ch
            panBinBCD(ch).BorderStyle = BorderStyle.None
            panBinBCD(ch).Height = 24 * panHeight
            panBinBCD(ch).Width = 213 * panWidth
            panBinBCD(ch).Location = New Point((col - 8) * panWidth, ((row - 3) * panHeight))
            panModbusData(ch).Controls.Add(panBinBCD(ch))

            ' The sub-panel factors follow the same pattern against a 213 by 24 design size. biny
            ' and binx are the first button's offset inside it.
            SubPanHeight = panBinBCD(ch).Height / 24 * panHeight
            SubPanWidth = panBinBCD(ch).Width / 213 * panWidth

            radBinary(ch) = New RadioButton
            radBinary(ch).Text = "Binary"
            radBinary(ch).CheckAlign = ContentAlignment.MiddleRight
            radBinary(ch).TextAlign = ContentAlignment.MiddleLeft
            radBinary(ch).Checked = False
            radBinary(ch).Tag = ch
            radBinary(ch).AutoSize = False
            radBinary(ch).Height = 17 * SubPanHeight
            radBinary(ch).Width = 73 * SubPanWidth
            radBinary(ch).Location = New Point(binx * SubPanWidth, biny * SubPanHeight)
            AddHandler radBinary(ch).Click, AddressOf radBinary_Click
            panBinBCD(ch).Controls.Add(radBinary(ch))

            radBCD(ch) = New RadioButton
            radBCD(ch).Text = "BCD"
            radBCD(ch).CheckAlign = ContentAlignment.MiddleRight
            radBCD(ch).TextAlign = ContentAlignment.MiddleLeft
            radBCD(ch).Checked = False
            radBCD(ch).Tag = ch
            radBCD(ch).Height = 17 * SubPanHeight
            radBCD(ch).Width = 73 * SubPanWidth
            ' The second button of each pair sits 94 design units right of the first.
            radBCD(ch).Location = New Point((binx + 94) * SubPanWidth, biny * SubPanHeight)
            AddHandler radBCD(ch).Click, AddressOf radBCD_Click
            panBinBCD(ch).Controls.Add(radBCD(ch))

            row = row + 25
            panSign(ch) = New Panel
            panSign(ch).Tag = ch
            panSign(ch).BorderStyle = BorderStyle.None
            panSign(ch).Height = 24 * panHeight
            panSign(ch).Width = 213 * panWidth
            panSign(ch).Location = New Point((col - 8) * panWidth, ((row - 3) * panHeight))
            panModbusData(ch).Controls.Add(panSign(ch))

            SubPanHeight = panSign(ch).Height / 24 * panHeight
            SubPanWidth = panSign(ch).Width / 213 * panWidth

            radSigned(ch) = New RadioButton
            radSigned(ch).Text = "Signed"
            radSigned(ch).CheckAlign = ContentAlignment.MiddleRight
            radSigned(ch).TextAlign = ContentAlignment.MiddleLeft
            radSigned(ch).Checked = False
            radSigned(ch).Tag = ch
            radSigned(ch).Height = 17 * SubPanHeight
            radSigned(ch).Width = 73 * SubPanWidth
            radSigned(ch).Location = New Point(binx * SubPanWidth, biny * SubPanHeight)
            AddHandler radSigned(ch).Click, AddressOf radSigned_Click
            panSign(ch).Controls.Add(radSigned(ch))

            radUnsigned(ch) = New RadioButton
            radUnsigned(ch).Text = "Unsigned"
            radUnsigned(ch).CheckAlign = ContentAlignment.MiddleRight
            radUnsigned(ch).TextAlign = ContentAlignment.MiddleLeft
            radUnsigned(ch).Checked = False
            radUnsigned(ch).Tag = ch
            radUnsigned(ch).Height = 17 * SubPanHeight
            radUnsigned(ch).Width = 73 * SubPanWidth
            radUnsigned(ch).Location = New Point((binx + 94) * SubPanWidth, biny * SubPanHeight)
            AddHandler radUnsigned(ch).Click, AddressOf radUnsigned_Click
            panSign(ch).Controls.Add(radUnsigned(ch))

            row = row + 30
            lblScanByteOrder(ch) = New Label
            lblScanByteOrder(ch).Text = "Scan Byte Order"
            lblScanByteOrder(ch).AutoSize = True
            lblScanByteOrder(ch).Tag = ch
            ' The byte order label is nudged 3 left of the other labels and is not lowered by 3
            ' like them.
            lblScanByteOrder(ch).Location = New Point((col - 3) * panWidth, row * panHeight)
            panModbusData(ch).Controls.Add(lblScanByteOrder(ch))

            cboScanByteOrder(ch) = New ComboBox
            cboScanByteOrder(ch).SelectedIndex = -1
            cboScanByteOrder(ch).Tag = ch
            cboScanByteOrder(ch).Height = 21 * panHeight
            cboScanByteOrder(ch).Width = 81 * panWidth
            cboScanByteOrder(ch).Location = New Point((col + 87) * panWidth, row * panHeight)
            AddHandler cboScanByteOrder(ch).SelectedIndexChanged, AddressOf cboScanByteOrder_Changed
            AddHandler cboScanByteOrder(ch).KeyPress, AddressOf cboScanByteOrder_Keypress
            panModbusData(ch).Controls.Add(cboScanByteOrder(ch))

            cboScanByteOrder(ch).Items.Clear()
            ' Byte orders at positions 0 to 3.
            cboScanByteOrder(ch).Items.AddRange(New Object() {"1234", "4321", "2143", "3412"})
        Next
        MBS_Tabs_Exist = True
    End Sub

    Sub build_relay_panels()
        ' After the first build, both relay containers are emptied so that the recreated panels
        ' replace the old ones.
        If Relay_Panel_Exists <> False Then
            MVConfig.Relays_1_4.Controls.Clear()
            MVConfig.Relays_5_8.Controls.Clear()
        End If

        Dim PanIndex As Integer
        Dim InitialYPos As Integer
        Dim ItemFirstX As Integer
        Dim labelindex As Integer
        Dim chkcount As Integer
        Dim row As Integer
        Dim col As Integer
        Dim chkrow As Integer
        Dim chkcol As Integer


        Dim RowSpace As Integer            'minimum spacing between relay items on main screen.
        Dim TopItemVSpace As Integer        'initial item vspacing below relay setup title.
        Dim PanHeight As Single
        Dim PanWidth As Single
        Dim HeightScale As Single
        Dim WidthScale As Single
        'based on a scaling of Height 387 and width of around 160 with form at 20% size

        InitialYPos = 45
        ' RowSpace and TopItemVSpace set the unscaled vertical offsets of the function key and
        ' digital I/O rows further down: labels at 15 and combos at 30 within each 41-pixel step.
        RowSpace = 15
        TopItemVSpace = RowSpace + 15   'note this is after panel title
        ' Each relay panel's size is a fixed fraction of the Relays_1_4 container. HeightScale and
        ' WidthScale then compare that size with a 387 by 160 design panel.
        PanHeight = MVConfig.Relays_1_4.Height * 0.9236276849642004          'panel inside number OK for both 
        PanWidth = MVConfig.Relays_1_4.Width * 0.215633423180593               '.panel height if started at 15
        HeightScale = PanHeight / 387                '(was 17 and 210 height, width resp) 
        WidthScale = PanWidth / 160                'previously was 43*4 +32 wide 
        PanIndex = 0
        row = 0

        Do
            ' From relay 5 on, PanIndex becomes 4 so the x position restarts in the second
            ' container. A relay sits at design x 178 * (row - PanIndex) + 22, so relay 6 (row 5)
            ' lands at 200, the same as relay 2.
            If row > 3 Then PanIndex = 4
            panRelay(row) = New Panel
            'make invisible if item number is > RelayCount
            If row > (RelayCount - 1) Then panRelay(row).Visible = False 'make invisible
            panRelay(row).Tag = row          'HMI relay = 0 to 7
            panRelay(row).Height = PanHeight
            panRelay(row).Width = PanWidth
            panRelay(row).BorderStyle = BorderStyle.FixedSingle
            panRelay(row).Location = New Point(((178 * (row - PanIndex)) + 22) * WidthScale, 17 * HeightScale)

            lblRelayPan(row) = New Label
            'make invisible if item number is > RelayCount
            If row > (RelayCount - 1) Then lblRelayPan(row).Visible = False 'make invisible
            lblRelayPan(row).Text = "Relay " & row + 1
            lblRelayPan(row).Tag = row          'HMI relay = 0 to 7
            ' Title height is a fixed fraction of the container height, and the title sits just
            ' above its panel's top.
            lblRelayPan(row).Height = 0.03579952267303103 * MVConfig.Relays_1_4.Height
            lblRelayPan(row).Width = 55 * WidthScale
            lblRelayPan(row).Font = New Font(lblRelayPan(row).Font, FontStyle.Bold)
            lblRelayPan(row).Location = New Point(((178 * (row - PanIndex)) + 25) * WidthScale, 9 * HeightScale)

            ' Relays 1 to 4 go into Relays_1_4 and relays 5 to 8 into Relays_5_8, both title and
            ' panel.
            If row < 4 Then
                MVConfig.Relays_1_4.Controls.Add(lblRelayPan(row))
                MVConfig.Relays_1_4.Controls.Add(panRelay(row))
            Else
                MVConfig.Relays_5_8.Controls.Add(lblRelayPan(row))
                MVConfig.Relays_5_8.Controls.Add(panRelay(row))
            End If

            ' Inside a relay panel, col carries the running y and ItemFirstX the left x. Labels
            ' sit at col and inputs 16 below. The stops are 10 (Assign), 100 (Action), 145 (Set
            ' and Reset), 190 (Sample), 235 (delays, boxes at 251), 279 (Fail Safe) and 335 (Input
            ' Break).
            ItemFirstX = 13
            col = 10
            ' Label slot offsets are: 0 Assign, 1 Action, 2 Sample, 3 Sec, 4 Set Point, 5 Reset
            ' Point, 6 On Delay, 7 Off Delay, 10 Fail Safe and 11 Input Break. Relay 3 (row 2)
            ' keeps its Assign label at slot 26.
            labelindex = row * 13 + 0
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Assign"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale        'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 65 * WidthScale
            lblRelays(labelindex).Location = New Point(ItemFirstX * WidthScale, col * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            cboRelAssign(row) = New ComboBox
            cboRelAssign(row).Items.Add("None")              'added February 4, 2022
            cboRelAssign(row).SelectedIndex = -1
            cboRelAssign(row).Tag = row
            cboRelAssign(row).Height = 15 * HeightScale        ' changed from 21 to 15 Nov 2, 2016
            cboRelAssign(row).Width = 130 * WidthScale        'changed from 56 to 80 Nov 2, 2016
            cboRelAssign(row).Location = New Point(ItemFirstX * WidthScale, (col + 16) * HeightScale)
            AddHandler cboRelAssign(row).SelectedIndexChanged, AddressOf srv_relay_Assign
            AddHandler cboRelAssign(row).KeyPress, AddressOf srv_relay_Assign_kp
            panRelay(row).Controls.Add(cboRelAssign(row))

            cboRelAssign(row).Items.Clear()
            ' Twenty-one choices: PV 1 to PV 16 at positions 0 to 15, Math 1 to Math 4 at 16 to
            ' 19, and Multi PV at 20.
            cboRelAssign(row).Items.AddRange(New Object() {"PV 1", "PV 2", "PV 3", "PV 4", "PV 5", "PV 6", "PV 7", "PV 8", "PV 9", "PV 10", "PV 11", "PV 12", "PV 13", "PV 14", "PV 15", "PV 16", "Math 1", "Math 2", "Math 3", "Math 4", "Multi PV"})
            ' relay outputs can be based on any of 16 PVs, math, or multi source so far
            col = col + 35
            'add a text box that will appear if "multi source" is selected from the "assign" combo box above'
            txtMultiSource(row) = New TextBox
            ' The multi-source summary box is hidden, read-only and multiline, at y 51 under the
            ' Assign combo.
            txtMultiSource(row).Text = ""
            txtMultiSource(row).Tag = row
            txtMultiSource(row).Height = 40 * HeightScale    ' changed to 30 Nov 2, 2016 and then back to 40
            txtMultiSource(row).Width = 130 * WidthScale
            txtMultiSource(row).Multiline = True
            txtMultiSource(row).ScrollBars = ScrollBars.Vertical
            txtMultiSource(row).ReadOnly = True
            txtMultiSource(row).Visible = False
            txtMultiSource(row).Location = New Point(ItemFirstX * WidthScale, (col + 6) * HeightScale)
            AddHandler txtMultiSource(row).Click, AddressOf txtMultiSource_Click
            panRelay(row).Controls.Add(txtMultiSource(row))

            'panel will appear when the multi source textbox area is clicked
            panMultiSource(row) = New Panel
            ' The multi-source panel starts hidden at the same y 51. It is 250 tall and 4 pixels
            ' narrower than the relay panel, so when shown it covers the relay controls below it.
            panMultiSource(row).Tag = row
            panMultiSource(row).Height = 250 * HeightScale
            panMultiSource(row).Width = panRelay(row).Width - 4
            panMultiSource(row).BorderStyle = BorderStyle.FixedSingle
            panMultiSource(row).Visible = False
            panMultiSource(row).Location = New Point(1 * WidthScale, (col + 6) * HeightScale)
            panRelay(row).Controls.Add(panMultiSource(row))

            'select multi source label under panel
            lblMSSelect(row) = New Label
            lblMSSelect(row).Text = "Select Multi Source PVs"
            lblMSSelect(row).Tag = row
            lblMSSelect(row).AutoSize = True
            lblMSSelect(row).Location = New Point(5 * WidthScale, 5 * HeightScale)
            panMultiSource(row).Controls.Add(lblMSSelect(row))

            'add check boxes for PV!
            For chkcount = 0 To 15
                'laid out as 4 rows of 4
                chkrow = chkcount \ 4
                chkcol = chkcount - (chkrow * 4)
                ' Four boxes per row. PV 7 (chkcount 6) lands in row 1, column 2, at design x 5 +
                ' 80 = 85 and y 35 + 45 = 80.
                chkMSSelect(row, chkcount) = New CheckBox
                chkMSSelect(row, chkcount).Text = chkcount + 1
                chkMSSelect(row, chkcount).CheckAlign = ContentAlignment.BottomCenter
                chkMSSelect(row, chkcount).TextAlign = ContentAlignment.TopCenter      'check box text on top not left
                chkMSSelect(row, chkcount).Checked = True
                ' Every PV starts selected. The Tag packs relay and PV as row * 16 + chkcount, so
                ' relay 8 with PV 16 gives 7 * 16 + 15 = 127.
                chkMSSelect(row, chkcount).Tag = row * 16 + (chkcount)
                chkMSSelect(row, chkcount).Height = 30 * HeightScale
                chkMSSelect(row, chkcount).Width = 25 * WidthScale
                chkMSSelect(row, chkcount).Location = New Point((5 + (chkcol * 40)) * WidthScale, (35 + (chkrow * 45)) * HeightScale)
                panMultiSource(row).Controls.Add(chkMSSelect(row, chkcount))
            Next chkcount
            butMSDone(row) = New Button
            butMSDone(row).Text = "Section Done"
            butMSDone(row).Tag = row
            butMSDone(row).Height = 20 * HeightScale
            butMSDone(row).Width = 80 * WidthScale
            ' The Done button sits at design y 215, inside the 250-high panel below the fourth row
            ' of boxes at 170.
            butMSDone(row).Location = New Point(35 * WidthScale, 215 * HeightScale)
            AddHandler butMSDone(row).Click, AddressOf butMSDone_Click
            panMultiSource(row).Controls.Add(butMSDone(row))
            'back to where we were (no place else to add the check boxes as we engage in the process)
            col = (col + 55)
            ' col now moves 55 down from 45 to 100, clearing the multi-source box before the
            ' Action row.
            labelindex = row * 13 + 1
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Action"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale
            lblRelays(labelindex).Width = 85 * WidthScale
            lblRelays(labelindex).Location = New Point(ItemFirstX * WidthScale, col * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            cboRelAction(row) = New ComboBox
            cboRelAction(row).Items.Add("None")              'added February 4, 2022
            cboRelAction(row).SelectedIndex = -1
            cboRelAction(row).Tag = row
            cboRelAction(row).Height = 15 * HeightScale     'changed from 21 to 15 Nov 2, 2016
            cboRelAction(row).Width = 130 * WidthScale  'changed from 81 to 100 Nov 2, 2016
            cboRelAction(row).Location = New Point(ItemFirstX * WidthScale, (col + 16) * HeightScale)
            AddHandler cboRelAction(row).SelectedIndexChanged, AddressOf srv_relay_Action
            AddHandler cboRelAction(row).KeyPress, AddressOf srv_relay_Action_kp
            panRelay(row).Controls.Add(cboRelAction(row))

            cboRelAction(row).Items.Clear()
            ' Seven action modes at positions 0 to 6.
            cboRelAction(row).Items.AddRange(New Object() {"Auto", "Auto w/ Man Reset", "Latching", "Latch w/ Clear", "Pump Alternate", "Sample", "Off"})
            ' Every relay build sets RelayResetOn back to True for each relay.
            MVUtilities.RelayResetOn(row) = True 'default no this matters if a setup file already exists in theory Jan 6, 2019
            'Note: TestLow and TestHigh are relay action modes accessed via the setup file AND THE ON SCREEN kEYBOARD (TEST ON RELAY SETPOINTS ONLY)
            col = (col + 45)
            labelindex = row * 13 + 4
            ' Overwritten for each relay. After the loop it holds relay 8's Set Point slot, 7 * 13
            ' + 4 = 95.
            LabelPresetIndex = labelindex
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Set Point"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale 'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 55 * WidthScale
            lblRelays(labelindex).Location = New Point(ItemFirstX * WidthScale, col * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            txtSetPoint(row) = New TextBox
            ' Set point, reset point, sample and both delays start with the text "None".
            txtSetPoint(row).Text = "None"
            txtSetPoint(row).Tag = row
            txtSetPoint(row).Height = 15 * HeightScale      ' changed from 21 to 15 Nov 2, 2016
            txtSetPoint(row).Width = 60 * WidthScale
            txtSetPoint(row).Location = New Point(ItemFirstX * WidthScale, (col + 16) * HeightScale)
            AddHandler txtSetPoint(row).KeyPress, AddressOf srv_relay_SetPoint_kp
            AddHandler txtSetPoint(row).Leave, AddressOf srv_relay_SetPoint_lv
            panRelay(row).Controls.Add(txtSetPoint(row))

            labelindex = (row * 13 + 5)
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Reset Point"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale 'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 55 * WidthScale
            lblRelays(labelindex).Location = New Point((ItemFirstX + 72) * WidthScale, (col) * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            txtResetPoint(row) = New TextBox
            txtResetPoint(row).Text = "None"
            txtResetPoint(row).Tag = row
            txtResetPoint(row).Height = 15 * HeightScale 'changed from 21 to 15 Nov 2, 2016
            txtResetPoint(row).Width = 60 * WidthScale
            txtResetPoint(row).Location = New Point((ItemFirstX + 72) * WidthScale, (col + 16) * HeightScale)
            AddHandler txtResetPoint(row).KeyPress, AddressOf srv_relay_ResetPoint_kp
            AddHandler txtResetPoint(row).Leave, AddressOf srv_relay_ResetPoint_lv
            panRelay(row).Controls.Add(txtResetPoint(row))

            col = (col + 45)
            labelindex = row * 13 + 2
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Sample"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale       'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 85 * WidthScale
            lblRelays(labelindex).Location = New Point(ItemFirstX * WidthScale, (col) * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            txtSample(row) = New TextBox
            txtSample(row).Text = "None"
            txtSample(row).Tag = row
            txtSample(row).Height = 15 * HeightScale     'changed from 21 to 15 Nov 2, 2016
            txtSample(row).Width = 95 * WidthScale
            txtSample(row).Location = New Point(ItemFirstX * WidthScale, (col + 16) * HeightScale)
            AddHandler txtSample(row).KeyPress, AddressOf srv_relay_Sample_kp
            AddHandler txtSample(row).Leave, AddressOf srv_relay_Sample_lv
            panRelay(row).Controls.Add(txtSample(row))

            labelindex = row * 13 + 3
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Sec"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale 'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 48 * WidthScale
            ' The Sec label sits 100 right of the sample box's left edge and 5 lower, beside the
            ' box.
            lblRelays(labelindex).Location = New Point((ItemFirstX + 100) * WidthScale, (col + 16 + 5) * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            col = col + 45
            labelindex = row * 13 + 6
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "On Delay"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale 'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 65 * WidthScale
            lblRelays(labelindex).Location = New Point(ItemFirstX * WidthScale, col * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            labelindex = row * 13 + 7
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Off Delay"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale 'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 65 * WidthScale
            lblRelays(labelindex).Location = New Point(((ItemFirstX + 72) * WidthScale), col * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            col = col + 16
            txtOnDelay(row) = New TextBox
            txtOnDelay(row).Text = "None"
            txtOnDelay(row).Tag = row
            txtOnDelay(row).Height = 15 * HeightScale    'changed from 21 to 15 Nov 2, 2016
            txtOnDelay(row).Width = 60 * WidthScale
            txtOnDelay(row).Location = New Point(ItemFirstX * WidthScale, col * HeightScale)
            AddHandler txtOnDelay(row).KeyPress, AddressOf srv_relay_OnDelay_kp
            AddHandler txtOnDelay(row).Leave, AddressOf srv_relay_OnDelay_lv
            panRelay(row).Controls.Add(txtOnDelay(row))

            txtOffDelay(row) = New TextBox
            txtOffDelay(row).Text = "None"
            txtOffDelay(row).Tag = row
            txtOffDelay(row).Height = 15 * HeightScale       'changed from 21 to 15 Nov 2, 2016
            txtOffDelay(row).Width = 60 * WidthScale
            txtOffDelay(row).Location = New Point((ItemFirstX + 72) * WidthScale, col * HeightScale)
            AddHandler txtOffDelay(row).KeyPress, AddressOf srv_relay_OffDelay_kp
            AddHandler txtOffDelay(row).Leave, AddressOf srv_relay_OffDelay_lv
            panRelay(row).Controls.Add(txtOffDelay(row))

            ' col now moves to 279 for the Fail Safe label, with its bordered panel 16 lower at
            ' 295.
            col = col + 28 'NOTE AN extra label was added on screen for fail safe on relay board
            labelindex = (row * 13 + 10)
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Fail Safe"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale       'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 75 * WidthScale
            lblRelays(labelindex).Location = New Point(ItemFirstX * WidthScale, col * HeightScale)
            lblRelays(labelindex).BringToFront()
            panRelay(row).Controls.Add(lblRelays(labelindex))

            panFailSafe(row) = New Panel
            panFailSafe(row).Tag = row
            panFailSafe(row).Height = 33 * HeightScale  'enough space for two line check boxes
            panFailSafe(row).Width = 130 * WidthScale
            panFailSafe(row).BorderStyle = BorderStyle.FixedSingle
            panFailSafe(row).Location = New Point(ItemFirstX * WidthScale, (col + 16) * HeightScale)
            panFailSafe(row).SendToBack()
            panRelay(row).Controls.Add(panFailSafe(row))

            ' On and Off share panFailSafe, so checking one clears the other. Both then raise
            ' CheckedChanged, one for being checked and one for being cleared.
            radFSOn(row) = New RadioButton
            radFSOn(row).Text = "On"
            radFSOn(row).Tag = row
            radFSOn(row).Height = 15 * HeightScale
            radFSOn(row).Width = 40 * WidthScale
            radFSOn(row).Location = New Point(15 * WidthScale, 8 * HeightScale)
            AddHandler radFSOn(row).CheckedChanged, AddressOf srv_relay_FSOn
            panFailSafe(row).Controls.Add(radFSOn(row))

            radFSOff(row) = New RadioButton
            radFSOff(row).Text = "Off"
            radFSOff(row).Tag = row
            radFSOff(row).Height = 15 * HeightScale
            radFSOff(row).Width = 40 * WidthScale
            radFSOff(row).Location = New Point(75 * WidthScale, 8 * HeightScale)
            AddHandler radFSOff(row).CheckedChanged, AddressOf srv_relay_FSOff
            panFailSafe(row).Controls.Add(radFSOff(row))
            col = col + 56
            labelindex = row * 13 + 11
            lblRelays(labelindex) = New Label
            lblRelays(labelindex).Text = "Input Break"
            lblRelays(labelindex).Tag = row
            lblRelays(labelindex).Height = 15 * HeightScale       'changed from 21 to 15 Nov 2, 2016
            lblRelays(labelindex).Width = 100 * WidthScale
            lblRelays(labelindex).Location = New Point(ItemFirstX * WidthScale, col * HeightScale)
            panRelay(row).Controls.Add(lblRelays(labelindex))

            cboInBreak(row) = New ComboBox
            cboInBreak(row).Items.Add("None")          'added February 4, 2022
            cboInBreak(row).SelectedIndex = -1
            cboInBreak(row).Tag = row
            cboInBreak(row).Height = 15 * HeightScale     ' changed from 21 to 15 Nov 2, 2016
            cboInBreak(row).Width = 130 * WidthScale
            cboInBreak(row).Location = New Point(ItemFirstX * WidthScale, (col + 16) * HeightScale)
            AddHandler cboInBreak(row).SelectedIndexChanged, AddressOf srv_relay_InBreak
            AddHandler cboInBreak(row).KeyPress, AddressOf srv_relay_InBreak_kp
            panRelay(row).Controls.Add(cboInBreak(row))

            cboInBreak(row).Items.Clear()
            ' Input Break choices at positions 0 to 2: Ignore, Off and On.
            cboInBreak(row).Items.AddRange(New Object() {"Ignore", "Off", "On"})

            row = row + 1
        Loop Until row > 7
        'note this next one
        MVConfig.panManRelays.Controls.Clear()
        ' The manual force column uses fixed pixel positions with no scaling, unlike the relay
        ' panels above.
        lblRelayForceOn = New Label
        lblRelayForceOn.Text = "   Relay   Force    ON"
        lblRelayForceOn.AutoSize = False
        lblRelayForceOn.Height = 26 '30
        lblRelayForceOn.Width = 62  '45
        lblRelayForceOn.Location = New Point(10, 10)
        MVConfig.panManRelays.Controls.Add(lblRelayForceOn)
        '
        lblDigOutForceOn = New Label
        lblDigOutForceOn.Text = "  Dig Out  Force    ON"
        lblDigOutForceOn.AutoSize = False
        lblDigOutForceOn.Height = 26   '30
        lblDigOutForceOn.Width = 62    '45
        lblDigOutForceOn.Location = New Point(95, 10)
        MVConfig.panManRelays.Controls.Add(lblDigOutForceOn)
        '
        row = 0
        ' Manual rows sit at y 25 * row + 45. The relay label is at x 15 with its button panel at
        ' 50, and the DO label is at 100 with its button panel at 140.
        Do
            lblRelayCntrl(row) = New Label
            lblRelayCntrl(row).Text = "R " & row + 1
            lblRelayCntrl(row).Tag = row
            lblRelayCntrl(row).Height = 15
            lblRelayCntrl(row).Width = 30
            lblRelayCntrl(row).BorderStyle = BorderStyle.FixedSingle
            lblRelayCntrl(row).Enabled = False
            lblRelayCntrl(row).Location = New Point(15, ((25 * row) + InitialYPos))
            MVConfig.panManRelays.Controls.Add(lblRelayCntrl(row))

            panRelayCntrl(row) = New Panel
            panRelayCntrl(row).Tag = row
            panRelayCntrl(row).Height = 15
            panRelayCntrl(row).Width = 30
            panRelayCntrl(row).Location = New Point(50, ((25 * row) + InitialYPos))
            MVConfig.panManRelays.Controls.Add(panRelayCntrl(row))

            radRelayOnOff(row) = New RadioButton
            radRelayOnOff(row).Text = ""
            radRelayOnOff(row).Tag = row
            ' With AutoCheck off, a click raises Click without changing Checked, so the shown
            ' state changes only when code sets it. Each button sits in its own panel, so rows
            ' never act as one group.
            radRelayOnOff(row).AutoCheck = False
            radRelayOnOff(row).Height = 15
            radRelayOnOff(row).Width = 20
            radRelayOnOff(row).Location = New Point(5, 1)
            AddHandler radRelayOnOff(row).Click, AddressOf srv_man_Relay_event
            panRelayCntrl(row).Controls.Add(radRelayOnOff(row))

            lblDOCntrl(row) = New Label
            lblDOCntrl(row).Text = "DO " & row + 1
            lblDOCntrl(row).Tag = row
            lblDOCntrl(row).Height = 15
            lblDOCntrl(row).Width = 35
            lblDOCntrl(row).BorderStyle = BorderStyle.FixedSingle
            lblDOCntrl(row).Enabled = False
            lblDOCntrl(row).Location = New Point(100, ((25 * row) + InitialYPos))
            MVConfig.panManRelays.Controls.Add(lblDOCntrl(row))

            panDOCntrl(row) = New Panel
            panDOCntrl(row).Tag = row
            panDOCntrl(row).Height = 15
            panDOCntrl(row).Width = 30
            panDOCntrl(row).Location = New Point(140, ((25 * row) + InitialYPos))
            MVConfig.panManRelays.Controls.Add(panDOCntrl(row))

            radDOOnOff(row) = New RadioButton
            radDOOnOff(row).Text = ""
            radDOOnOff(row).Tag = row
            radDOOnOff(row).AutoCheck = False
            radDOOnOff(row).Height = 15
            radDOOnOff(row).Width = 30
            radDOOnOff(row).Location = New Point(5, 1)
            AddHandler radDOOnOff(row).Click, AddressOf srv_man_DigOut_event
            panDOCntrl(row).Controls.Add(radDOOnOff(row))
            'make invisible if item number is > RelayCount
            If row > (RelayCount - 1) Then
                lblRelayCntrl(row).Visible = False 'make invisible
                panRelayCntrl(row).Visible = False
            End If
            'make invisible if item number is > DigIO
            If row > (DigIOCount - 1) Then
                lblDOCntrl(row).Visible = False 'make invisible
                panDOCntrl(row).Visible = False
            End If
            row = row + 1
        Loop Until row > 7


        'note The home screen has an area where the real time keys can be selected
        'note One key is reserved for Multi-Source Relay setup
        'user can select a relay to select Auto,Latch,Auto M reset....Pump, sample
        '
        MVConfig.panFuncKey.Controls.Clear()
        ' Four function key rows, with labels at y 41 * row + 15 and combos at 41 * row + 30.
        row = 0
        Do
            lblFKey(row) = New Label
            lblFKey(row).Text = "Function Key " & row + 1
            lblFKey(row).Tag = row
            lblFKey(row).Height = 15
            lblFKey(row).Width = 100
            lblFKey(row).Location = New Point(10, ((41 * row) + RowSpace))
            MVConfig.panFuncKey.Controls.Add(lblFKey(row))

            cboFKey(row) = New ComboBox
            cboFKey(row).Items.Add("None")              'added February 4, 2022
            cboFKey(row).SelectedIndex = -1
            cboFKey(row).Tag = row
            cboFKey(row).Height = 15
            cboFKey(row).Width = 109 'Changed from 89 to 109 to fully display "Relay Multi Source" may 19,2017
            cboFKey(row).Location = New Point(7, (41 * row) + TopItemVSpace)
            AddHandler cboFKey(row).SelectedIndexChanged, AddressOf srv_user_FKey
            AddHandler cboFKey(row).KeyPress, AddressOf srv_user_FKey_kp
            MVConfig.panFuncKey.Controls.Add(cboFKey(row))
            row = row + 1
        Loop Until row > 3

        ' The fourth function key is hidden and disabled unless Meter_Options(METER_OP_F4) is set.
        If Meter_Options(METER_OP_F4) = False Then 'also the Main menu. asb.png may need modification
            lblFKey(3).Visible = False
            cboFKey(3).Visible = False
            cboFKey(3).Enabled = False
        End If

        MVConfig.panDigIn.Controls.Clear()
        row = 0
        Do
            lblDigIn(row) = New Label
            ' Inputs 1 to 8 use the same spacing. Rows at or beyond DigIOCount are created but
            ' hidden.
            If row > (DigIOCount - 1) Then lblDigIn(row).Visible = False
            lblDigIn(row).Text = "Digital In " & row + 1
            lblDigIn(row).Tag = row
            lblDigIn(row).Height = 15
            lblDigIn(row).Width = 100
            lblDigIn(row).Location = New Point(11, ((41 * row) + RowSpace))
            MVConfig.panDigIn.Controls.Add(lblDigIn(row))

            cboDigIn(row) = New ComboBox
            If row > (DigIOCount - 1) Then cboDigIn(row).Visible = False
            cboDigIn(row).Items.Add("None")              'added February 4, 2022
            cboDigIn(row).SelectedIndex = -1
            cboDigIn(row).Tag = row
            cboDigIn(row).Height = 15
            cboDigIn(row).Width = 109   'Changed from 89 to 109 to fully display "Relay Multi Source" may 19,2017
            cboDigIn(row).Location = New Point(7, (41 * row) + TopItemVSpace)
            AddHandler cboDigIn(row).SelectedIndexChanged, AddressOf srv_user_DigIn
            AddHandler cboDigIn(row).KeyPress, AddressOf srv_user_DigIn_kp
            MVConfig.panDigIn.Controls.Add(cboDigIn(row))
            row = row + 1
        Loop Until row > 7

        ' Digital outputs follow the same layout and the same DigIOCount rule.
        MVConfig.panDigOut.Controls.Clear()
        row = 0
        Do
            lblDigOut(row) = New Label
            If row > (DigIOCount - 1) Then lblDigOut(row).Visible = False
            lblDigOut(row).Text = "Digital Out " & row + 1
            lblDigOut(row).Tag = row
            lblDigOut(row).Height = 15
            lblDigOut(row).Width = 100
            lblDigOut(row).Location = New Point(11, ((41 * row) + RowSpace))
            MVConfig.panDigOut.Controls.Add(lblDigOut(row))

            cboDigOut(row) = New ComboBox
            If row > (DigIOCount - 1) Then cboDigOut(row).Visible = False
            cboDigOut(row).Items.Add("None")              'added February 4, 2022
            cboDigOut(row).SelectedIndex = -1
            cboDigOut(row).Tag = row
            cboDigOut(row).Height = 15
            cboDigOut(row).Width = 109  'Changed from 89 to 109 to fully display "Relay Multi Source" may 19,2017
            cboDigOut(row).Location = New Point(7, (41 * row) + TopItemVSpace)
            AddHandler cboDigOut(row).SelectedIndexChanged, AddressOf srv_user_DigOut
            AddHandler cboDigOut(row).KeyPress, AddressOf srv_user_DigOut_kp
            MVConfig.panDigOut.Controls.Add(cboDigOut(row))
            row = row + 1
        Loop Until row > 7

        MVMonitor.panDisplayRelays.Controls.Clear()
        ' Eight relay status tiles across the monitor, at x 15 + 39 * row. Relay 8 sits at 288.
        row = 0
        Do
            panRelayStatus(row) = New Panel
            'don't show if relay # higher than RelayCount
            If row > (RelayCount - 1) Then panRelayStatus(row).Visible = False
            panRelayStatus(row).Tag = row
            panRelayStatus(row).Height = 30
            panRelayStatus(row).Width = 25
            panRelayStatus(row).BorderStyle = BorderStyle.FixedSingle
            panRelayStatus(row).Visible = True
            ' Relays at or beyond RelayCount are drawn gray, and the others MediumSeaGreen.
            If (row >= RelayCount) Then
                panRelayStatus(row).BackColor = Color.Gray
            Else
                panRelayStatus(row).BackColor = Color.MediumSeaGreen
            End If
            panRelayStatus(row).Location = New Point(15 + (39 * row), 10)
            MVMonitor.panDisplayRelays.Controls.Add(panRelayStatus(row))

            lblRelayStatus(row) = New Label
            ' Each tile shows its 1-based relay number in bold 14-point type.
            lblRelayStatus(row).Text = row + 1
            lblRelayStatus(row).Tag = row
            lblRelayStatus(row).Height = 30
            lblRelayStatus(row).Width = 25
            lblRelayStatus(row).Font = New Font("Sans Serif", 14, FontStyle.Bold)
            lblRelayStatus(row).Location = New Point(2, 2)
            panRelayStatus(row).Controls.Add(lblRelayStatus(row))
            row = row + 1
        Loop Until row > 7
        ' Records that a build has happened, so the next call clears the relay containers first.
        Relay_Panel_Exists = True
    End Sub
End Module
End Namespace
