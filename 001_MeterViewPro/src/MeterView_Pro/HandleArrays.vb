' Event handlers and loaders that tie indexed arrays of WinForms controls to the shared
' configuration table ActiveData2. Each handler reads its control's index from sender.Tag, finds
' the start of a named block with get_data_array_index, and reads or writes the entry at that
' start plus the index. Text boxes pass each key through proc_txt or chk_limits_2 and are
' reformatted on Leave by fix_DP. The set_* routines go the other way and load controls from a
' table entry. set_relay_frames raises the shared NoControlFix flag while it loads, and many
' change handlers return at once when that flag is set, so loading does not write back into the
' table. Relay settings sit in six-entry records whose first entry is a bit-packed mode word.
' init_Func_DIO_arrays must run before the function-key and digital I/O handlers, because it fills
' their combo lists and the code tables they index by SelectedIndex.
Namespace MeterView_Pro
Module HandleArrays


    ''' <summary>
    ''' Handles a change in one monitor item combo. A real item updates only that slot of
    ''' MVStartupState. Any higher index (SelectedIndex at or above MonCBOcount) repacks every slot:
    ''' valid selections from all monitor combos are copied, in control order, into consecutive
    ''' slots starting at 0. For example, if combos 0 and 2 hold items and combo 1 does not, slots 0
    ''' and 1 get combos 0 and 2, and slots 2 to 19 get 100. The setup panel is then rebuilt from
    ''' the new state.
    ''' </summary>
    Public Sub cboMonItem_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim J As Integer
        Dim locI As Integer

        ' sender.Tag holds the control's position in the cboMonItem array, so the same index also
        ' selects the matching tag, units and colour boxes.
        locI = sender.Tag

        ' Returns without touching anything while controls are being loaded programmatically.
        If NoControlFix Then Exit Sub

        If cboMonItem(locI).SelectedIndex < MonCBOcount Then
            'do single channel change if not None or Last Channel
            MVStartupState.Items(locI) = cboMonItem(locI).SelectedIndex
            MVStartupState.Tags(locI) = txtMonTag(locI).Text
            MVStartupState.Units(locI) = txtMonUnits(locI).Text
            MVStartupState.ItemColor(locI) = txtMonColor(locI).BackColor.ToArgb
        Else
            Dim chanCount As Integer
            Dim validChan As Integer


            chanCount = MonChanCount


            ' The loop below runs 0 To chanCount inclusive, so a count of 20 becomes 19 to stay
            ' within the slots 0 to 19 that the tail loop also fills.
            If chanCount = 20 Then chanCount = chanCount - 1

            validChan = 0

            ' validChan counts only the combos that have a selection below MonCBOcount, so an
            ' empty combo (-1) or a None/last-channel entry leaves no gap in MVStartupState.
            For J = 0 To chanCount
                If cboMonItem(J).SelectedIndex < MonCBOcount And cboMonItem(J).SelectedIndex > -1 Then
                    MVStartupState.Items(validChan) = cboMonItem(J).SelectedIndex
                    MVStartupState.Tags(validChan) = txtMonTag(J).Text
                    MVStartupState.Units(validChan) = txtMonUnits(J).Text
                    MVStartupState.ItemColor(validChan) = txtMonColor(J).BackColor.ToArgb
                    validChan = validChan + 1
                End If
            Next

            ' Every slot after the packed entries is set to 100; when validChan is already 20,
            ' this loop does not run.
            For J = validChan To 19
                MVStartupState.Items(J) = 100
            Next

        End If

        ' The panel is emptied before build_monitor_setup, so the rebuilt controls do not pile up
        ' on top of the old ones.
        MVCustomMon.panMonSetup_2.Controls.Clear()

        build_monitor_setup()


    End Sub

    ''' <summary>
    ''' Marking every key as handled stops typing in the combo, so the selection can change only
    ''' through the drop-down list. The other _KeyPress and _kp handlers that only set e.Handled do
    ''' the same for their combos.
    ''' </summary>
    Public Sub cboMonItem_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        e.Handled = True

    End Sub

    ''' <summary>
    ''' Opens the colour dialog seeded with the swatch's current colour. Only OK copies the chosen
    ''' colour into both ForeColor and BackColor, so no text shows on the swatch. cboMonItem_Changed
    ''' reads the colour back from BackColor.
    ''' </summary>
    Public Sub txtMonColor_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        locI = sender.Tag

        MVCustomMon.ColorDialog.AllowFullOpen = False
        MVCustomMon.ColorDialog.Color = txtMonColor(locI).BackColor

        ' Cancel or closing the dialog leaves the swatch unchanged.
        If Not MVCustomMon.ColorDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            'Continue
        Else
            txtMonColor(locI).ForeColor = MVCustomMon.ColorDialog.Color
            txtMonColor(locI).BackColor = MVCustomMon.ColorDialog.Color
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the main display list from the sixteen checkboxes. The block is first filled with
    ''' the blank value 16, then each checked box's index is written into the next free entry. For
    ''' example, with boxes 1, 4 and 9 checked, entries 0 to 2 become 1, 4 and 9 and entries 3 to 15
    ''' stay 16.
    ''' </summary>
    Public Sub chkMainDispList_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim validIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "MainDisplay List"
        arrayIndex = get_data_array_index(locN)

        'set all list index to 16 (blank)

        For locI = 0 To 15
            ActiveData2(arrayIndex + locI).StrValue = 16
        Next

        ' validIndex is the next free entry. It advances only on checked boxes, so the list is
        ' packed in checkbox order with no gaps.
        validIndex = 0

        For locI = 0 To 15
            If chkMainDispList(locI).Checked Then
                ActiveData2(arrayIndex + validIndex).StrValue = locI
                validIndex = validIndex + 1
            End If
        Next


    End Sub

    ''' <summary>
    ''' Works like the main display list handler but for the small display block: the list is
    ''' cleared to 16, then the checked indexes are packed from the start.
    ''' </summary>
    Public Sub chkSmallDispList_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim validIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "SmallDisplay List"
        arrayIndex = get_data_array_index(locN)

        'set all list index to 16 (blank)

        For locI = 0 To 15
            ActiveData2(arrayIndex + locI).StrValue = 16
        Next

        validIndex = 0
        For locI = 0 To 15
            If chkSmallDispList(locI).Checked Then
                ActiveData2(arrayIndex + validIndex).StrValue = locI
                validIndex = validIndex + 1
            End If
        Next

        ' The entry after the packed list stays blank (16); with all sixteen checked there is none.
        If validIndex < 16 Then
            ActiveData2(arrayIndex + validIndex).StrValue = 16
        End If

    End Sub

    ''' <summary>
    ''' Stores the chosen Math 1 function for the circuit given by the control's Tag, then calls
    ''' fix_math_disp to update that circuit's display controls.
    ''' </summary>
    Public Sub cboMathF1_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub

        locN = "Math 1 Function"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        ' The combo's SelectedIndex is stored as the value, so the order of the combo items must
        ' match the function codes the table expects.
        ActiveData2(arrayIndex + locI).StrValue = cboMathF1(locI).SelectedIndex
        fix_math_disp(locI)

    End Sub

    Public Sub cboMathF1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    Public Sub cboMathF2_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub

        locN = "Math 2 Function"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        ActiveData2(arrayIndex + locI).StrValue = cboMathF2(locI).SelectedIndex
        fix_math_disp(locI)

    End Sub

    Public Sub cboMathF2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' proc_txt applies the key to the text itself, using the limits of the named Adder entry, and
    ''' returns the new caret position. Setting Handled stops the TextBox from inserting the same
    ''' character a second time. The other _KeyPress and _kp text-box handlers that call proc_txt
    ''' work the same way for their own entries.
    ''' </summary>
    Public Sub txtAdder_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim resultV As Integer
        Dim locI As Integer
        Dim locN As String
        Dim locK As Byte

        locI = sender.Tag
        locN = "Adder"
        resultV = get_data_array_index(locN)
        locK = Asc(e.KeyChar)

        txtAdder(locI).SelectionStart = proc_txt(txtAdder(locI), ActiveData2(resultV + locI).Name, Asc(e.KeyChar), txtAdder(locI).SelectionStart, txtAdder(locI).SelectionLength)
        e.Handled = True

    End Sub

    ''' <summary>
    ''' On leaving the box, fix_DP reformats the text for the Adder entry's decimal places and
    ''' returns a caret position; Select places the caret there with nothing selected. The other
    ''' _Leave and _lv text-box handlers that call fix_DP do the same for their entries.
    ''' </summary>
    Public Sub txtAdder_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex As Integer
        Dim locN As String
        Dim locI As Integer
        Dim resultV As Integer

        locN = "Adder"
        dataIndex = get_data_array_index(locN)
        locI = sender.Tag
        resultV = fix_DP(txtAdder(locI), ActiveData2(dataIndex + locI).Name)
        txtAdder(locI).Select(resultV, 0)

    End Sub

    Public Sub txtFactor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim resultV As Integer
        Dim locI As Integer
        Dim locN As String
        Dim locK As Byte

        locI = sender.Tag
        locN = "Factor"
        resultV = get_data_array_index(locN)
        locK = Asc(e.KeyChar)

        txtFactor(locI).SelectionStart = proc_txt(txtFactor(locI), ActiveData2(resultV + locI).Name, Asc(e.KeyChar), txtFactor(locI).SelectionStart, txtFactor(locI).SelectionLength)
        e.Handled = True

    End Sub

    Public Sub txtFactor_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex As Integer
        Dim locN As String
        Dim locI As Integer
        Dim resultV As Integer

        locN = "Factor"
        dataIndex = get_data_array_index(locN)
        locI = sender.Tag
        resultV = fix_DP(txtFactor(locI), ActiveData2(dataIndex + locI).Name)
        txtFactor(locI).Select(resultV, 0)

    End Sub

    ''' <summary>
    ''' Math 1 functions with index 5 or above 7 need both sources. While either source combo shows
    ''' "None", the source update is skipped and a status message is shown instead, so the circuit
    ''' keeps its previous sources until both are set.
    ''' </summary>
    Public Sub cboMathF1Src1_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        locI = sender.Tag

        If cboMathF1(locI).SelectedIndex = 5 Or cboMathF1(locI).SelectedIndex > 7 Then
            If cboMathF1Src1(locI).Text = "None" Or cboMathF1Src2(locI).Text = "None" Then
                frmActStat.action_status("Source 1 and Source 2 must have and assigned PV", 200)
            Else
                update_math_source(locI)
            End If
        Else
            update_math_source(locI)
        End If

    End Sub

    Public Sub cboMathF1Src1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        e.Handled = True

    End Sub

    Public Sub cboMathF1Src2_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        locI = sender.Tag

        If cboMathF1(locI).SelectedIndex = 5 Or cboMathF1(locI).SelectedIndex > 7 Then
            If cboMathF1Src1(locI).Text = "None" Or cboMathF1Src2(locI).Text = "None" Then
                frmActStat.action_status("Source 1 and Source 2 must have and assigned PV", 200)
            Else
                update_math_source(locI)
            End If
        Else
            update_math_source(locI)
        End If


    End Sub

    Public Sub cboMathF1Src2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' For Math 2 only function index 5 needs both sources, unlike Math 1, which also checks
    ''' indexes above 7. All other functions update straight away.
    ''' </summary>
    Public Sub cboMathF2Src1_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        locI = sender.Tag

        If cboMathF2(locI).SelectedIndex = 5 Then
            If cboMathF2Src1(locI).Text = "None" Or cboMathF2Src2(locI).Text = "None" Then
                frmActStat.action_status("Source 1 and Source 2 must have and assigned PV", 200)
            Else
                update_math_source(locI)
            End If
        Else
            update_math_source(locI)
        End If


    End Sub

    Public Sub cboMathF2Src1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    Public Sub cboMathF2Src2_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        locI = sender.Tag

        If cboMathF2(locI).SelectedIndex = 5 Then
            If cboMathF2Src1(locI).Text = "None" Or cboMathF2Src2(locI).Text = "None" Then
                frmActStat.action_status("Source 1 and Source 2 must have and assigned PV", 200)
            Else
                update_math_source(locI)
            End If
        Else
            update_math_source(locI)
        End If


    End Sub

    Public Sub cboMathF2Src2_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        e.Handled = True

    End Sub

    ''' <summary>
    ''' The checkbox Tag packs the circuit and the PV into one number; integer division by 16 gives
    ''' the circuit. For example, Tag 37 gives circuit 2.
    ''' </summary>
    Public Sub chkMathF1AllPVs_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        'do not set enable here, as we want to update the active data set from MVCustomMath controls before
        'displaying results. Active data set updated in display(), which is called by MAth_update_source
        locI = sender.Tag
        locI = locI \ 16 'calculate the Math circuit
        update_math_source(locI)

    End Sub

    ''' <summary>
    ''' Math 2 checkboxes pack four per circuit, so the Tag is divided by 4; for example, Tag 9
    ''' gives circuit 2.
    ''' </summary>
    Public Sub chkMathF2AllPVs_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        'do not set enable here, as we want to update the active data set from MVCustomMath controls before
        'displaying results. Active data set updated in display(), which is called by MAth_update_source
        locI = sender.Tag
        locI = locI \ 4 'calculate the Math circuit
        update_math_source(locI)

    End Sub

    ''' <summary>
    ''' Handles typing in a filter value box. Enter sets the final value: an empty box takes the
    ''' template default and "1" becomes "0". A dash is swallowed. Any other key is applied by
    ''' chk_limits_2, and a numeric result is then clamped to 0 to 199 and stored at once. For
    ''' example, typing up to "250" leaves "199" in the box and the table.
    ''' </summary>
    Public Sub txtFilterValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim resultV As Integer
        Dim locI As Integer
        Dim locK As Byte
        Dim locN As String
        Dim dataIndex As Integer
        Dim dataFrame As Integer

        locI = sender.Tag
        locK = Asc(e.KeyChar)
        locN = "FilterValue"
        dataIndex = get_data_array_index(locN)
        ' The frame index locates this entry's template in ActiveTemplate2, where the default
        ' value is read.
        dataFrame = get_data_frame_from_array_index(dataIndex)

        If locK = Keys.Enter Then
            If txtFilterValue(locI).Text = "" Then
                txtFilterValue(locI).Text = ActiveTemplate2(dataFrame).DefaultValue
            ElseIf txtFilterValue(locI).Text = "1" Then
                txtFilterValue(locI).Text = "0"
            End If

            ' Enter stores the box's text as-is after the empty and "1" substitutions above.
            ActiveData2(dataIndex + locI).StrValue = txtFilterValue(locI).Text

        ElseIf locK = 45 Then 'only allow one dash
        Else
            ' chk_limits_2 edits the box text for this key under the FilterValue limits and
            ' returns the caret position.
            resultV = chk_limits_2(txtFilterValue(locI), ActiveData2(dataIndex + locI).Name, locK)

            txtFilterValue(locI).Select(resultV, 0)

            'if at this point length is > 0 then check for special case (000 = off)
            If txtFilterValue(locI).Text <> "" And txtFilterValue(locI).Text <> "-" Then
                resultV = 0
                ' The text is converted to Integer here and clamped, then written back, so the box
                ' and the table always agree after a keystroke. A lone "1" stays while typing and
                ' becomes "0" only on Enter or Leave.
                resultV = txtFilterValue(locI).Text
                If resultV < 0 Then
                    resultV = 0
                ElseIf resultV > 199 Then
                    resultV = 199
                End If

                txtFilterValue(locI).Text = resultV
                ActiveData2(dataIndex + locI).StrValue = resultV

                resultV = Len(txtFilterValue(locI).Text)
                txtFilterValue(locI).Select(resultV, 0)


            End If

        End If


        ' Every key is handled here, including Enter and dash, so the TextBox never applies the
        ' key on its own.
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Applies the same empty and "1" rules as Enter in the KeyPress handler, so leaving the box
    ''' stores a value even when Enter was not pressed.
    ''' </summary>
    Public Sub txtFilterValue_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer
        Dim locN As String
        Dim dataIndex As Integer
        Dim dataFrame As Integer

        locI = sender.Tag
        locN = "FilterValue"
        dataIndex = get_data_array_index(locN)
        dataFrame = get_data_frame_from_array_index(dataIndex)

        If txtFilterValue(locI).Text = "" Then
            txtFilterValue(locI).Text = ActiveTemplate2(dataFrame).DefaultValue
        ElseIf txtFilterValue(locI).Text = "1" Then
            txtFilterValue(locI).Text = "0"
        End If

        ActiveData2(dataIndex + locI).StrValue = txtFilterValue(locI).Text

    End Sub

    Public Sub txtBypass_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim resultV As Integer
        Dim locI As Integer
        Dim locN As String
        Dim locK As Byte

        locI = sender.Tag
        locN = "BypassValue"
        resultV = get_data_array_index(locN)
        locK = Asc(e.KeyChar)

        txtBypass(locI).SelectionStart = proc_txt(txtBypass(locI), ActiveData2(resultV + locI).Name, Asc(e.KeyChar), txtBypass(locI).SelectionStart, txtBypass(locI).SelectionLength)
        e.Handled = True

    End Sub

    Public Sub txtBypass_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex As Integer
        Dim locN As String
        Dim locI As Integer
        Dim resultV As Integer

        locN = "BypassValue"
        dataIndex = get_data_array_index(locN)
        locI = sender.Tag
        resultV = fix_DP(txtBypass(locI), ActiveData2(dataIndex + locI).Name)
        txtBypass(locI).Select(resultV, 0)


    End Sub

    Public Sub txtCutoff_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim resultV As Integer
        Dim locI As Integer
        Dim locK As Byte
        Dim locN As String

        locN = "CutoffValue"
        resultV = get_data_array_index(locN)

        locI = sender.Tag
        locK = Asc(e.KeyChar)

        txtCutoff(locI).SelectionStart = proc_txt(txtCutoff(locI), ActiveData2(resultV + locI).Name, Asc(e.KeyChar), txtCutoff(locI).SelectionStart, txtCutoff(locI).SelectionLength)
        e.Handled = True

    End Sub

    Public Sub txtCutoff_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim resultV As Integer
        Dim locN As String

        locN = "CutoffValue"
        arrayIndex = get_data_array_index(locN)

        locI = sender.Tag

        resultV = fix_DP(txtCutoff(locI), ActiveData2(arrayIndex + locI).Name)
        txtCutoff(locI).Select(resultV, 0)

    End Sub

    ''' <summary>
    ''' Stores a scaling function choice and updates the controls that depend on it. Tags below 16
    ''' are PV circuits; higher tags are math circuits stored in the "Math LINSQR" block.
    ''' </summary>
    Public Sub cboFunction_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub


        locI = sender.Tag
        If locI < 16 Then 'processing PVs
            locN = "Function"
            arrayIndex = get_data_array_index(locN)
        Else
            locN = "Math LINSQR"
            ' Subtracting 16 lets the Tag be added unchanged below: Tag 17 lands on entry 1 of the
            ' Math LINSQR block.
            arrayIndex = get_data_array_index(locN) - 16 'adjust for 16 PV circuits
        End If

        ActiveData2(arrayIndex + locI).StrValue = cboFunction(locI).SelectedIndex

        ' Index 0 resets the scales. Index 3 needs a non-zero diameter and length before RHT_calc
        ' is run; otherwise only a status message is shown.
        If cboFunction(locI).SelectedIndex = 0 Then
            init_scales(locI)
        ElseIf cboFunction(locI).SelectedIndex = 3 Then
            If CSng(txtDiameter(locI).Text) = 0 Or CSng(txtLength(locI).Text) = 0 Then
                frmActStat.action_status("Set RHT Diameter and Length to non zero values", 300)
            Else
                RHT_calc(chkInchCm(locI).Checked, locI)
            End If
        End If

        ' fixFunction runs for every choice, including when the index-3 check above fails.
        fixFunction(cboFunction(locI).SelectedIndex, locI)


    End Sub

    Public Sub cboFunction_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        e.Handled = True

    End Sub

    Public Sub txtExponent_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim resultV As Integer
        Dim locI As Integer
        Dim locN As String
        Dim locK As Byte

        locN = "Exponent"
        resultV = get_data_array_index(locN)
        locI = sender.Tag
        locK = Asc(e.KeyChar)

        txtExponent(locI).SelectionStart = proc_txt(txtExponent(locI), ActiveData2(resultV + locI).Name, Asc(e.KeyChar), txtExponent(locI).SelectionStart, txtExponent(locI).SelectionLength)
        e.Handled = True

    End Sub

    Public Sub txtExponent_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex As Integer
        Dim locN As String
        Dim locI As Integer
        Dim resultV As Integer

        locN = "Exponent"
        dataIndex = get_data_array_index(locN)
        locI = sender.Tag
        resultV = fix_DP(txtExponent(locI), ActiveData2(dataIndex + locI).Name)
        txtExponent(locI).Select(resultV, 0)

    End Sub

    ''' <summary>
    ''' Saves the diameter text on entry, so txtDiameter_Leave can put it back when RHT_calc rejects
    ''' the new value.
    ''' </summary>
    Public Sub txtDiameter_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        locI = sender.Tag
        LastDiameter(locI) = txtDiameter(locI).Text

    End Sub

    Public Sub txtDiameter_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim resultV As Integer
        Dim locI As Integer
        Dim locN As String
        Dim locK As Byte

        locN = "Diameter"
        resultV = get_data_array_index(locN)
        locI = sender.Tag
        locK = Asc(e.KeyChar)

        txtDiameter(locI).SelectionStart = proc_txt(txtDiameter(locI), ActiveData2(resultV + locI).Name, Asc(e.KeyChar), txtDiameter(locI).SelectionStart, txtDiameter(locI).SelectionLength)
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Reformats the diameter, then checks it together with the length through RHT_calc. If
    ''' RHT_calc returns False, the text saved on Enter is restored and reformatted, so the last
    ''' accepted diameter stays.
    ''' </summary>
    Public Sub txtDiameter_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex As Integer
        Dim locN As String
        Dim locI As Integer
        Dim resultV As Integer

        locN = "Diameter"
        dataIndex = get_data_array_index(locN)
        locI = sender.Tag
        ' The Tag is read before this check, but nothing is reformatted or recalculated while
        ' controls are being loaded.
        If NoControlFix Then Exit Sub

        resultV = fix_DP(txtDiameter(locI), ActiveData2(dataIndex + locI).Name)
        txtDiameter(locI).Select(resultV, 0)

        ' A zero in either box only gives a message; the value typed stays and RHT_calc is not
        ' called.
        If CSng(txtDiameter(locI).Text) = 0 Or CSng(txtLength(locI).Text) = 0 Then
            frmActStat.action_status("Set RHT Diameter and Length to non zero values", 300)
        Else
            If Not RHT_calc(chkInchCm(locI).Checked, locI) Then
                txtDiameter(locI).Text = LastDiameter(locI)
                resultV = fix_DP(txtDiameter(locI), ActiveData2(dataIndex + locI).Name)
                txtDiameter(locI).Select(resultV, 0)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Saves the length text on entry for the restore in txtLength_Leave.
    ''' </summary>
    Public Sub txtLength_Enter(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        locI = sender.Tag
        LastLength(locI) = txtLength(locI).Text

    End Sub

    Public Sub txtLength_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim resultV As Integer
        Dim locI As Integer
        Dim locN As String
        Dim locK As Byte

        locN = "Length"
        resultV = get_data_array_index(locN)
        locI = sender.Tag
        locK = Asc(e.KeyChar)

        txtLength(locI).SelectionStart = proc_txt(txtLength(locI), ActiveData2(resultV + locI).Name, Asc(e.KeyChar), txtLength(locI).SelectionStart, txtLength(locI).SelectionLength)
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Mirrors txtDiameter_Leave for the length: reformat, check that both values are non-zero, and
    ''' restore the length saved on Enter when RHT_calc returns False.
    ''' </summary>
    Public Sub txtLength_Leave(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex As Integer
        Dim locN As String
        Dim locI As Integer
        Dim resultV As Integer

        locN = "Length"
        dataIndex = get_data_array_index(locN)
        locI = sender.Tag
        If NoControlFix Then Exit Sub

        resultV = fix_DP(txtLength(locI), ActiveData2(dataIndex + locI).Name)
        txtLength(locI).Select(resultV, 0)

        If CSng(txtDiameter(locI).Text) = 0 Or CSng(txtLength(locI).Text) = 0 Then
            frmActStat.action_status("Set RHT Diameter and Length to non zero values", 300)
        Else
            If Not RHT_calc(chkInchCm(locI).Checked, locI) Then
                txtLength(locI).Text = LastLength(locI)
                resultV = fix_DP(txtLength(locI), ActiveData2(dataIndex + locI).Name)
                txtLength(locI).Select(resultV, 0)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs RHT_calc with the new inch/cm state first. Only if it succeeds is the state stored as 1
    ''' (checked) or 0. Otherwise the checkbox is set back to its previous state and an overflow
    ''' message is shown, so the table never holds a unit that failed the capacity check.
    ''' </summary>
    Public Sub chkInchCm_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim RHTValue As Byte
        Dim locN As String

        locI = sender.Tag
        RHTValue = 0
        If chkInchCm(locI).Checked = True Then RHTValue = 1

        If RHT_calc(chkInchCm(locI).Checked, locI) Then
            locN = "Inch cm"
            arrayIndex = get_data_array_index(locN)
            ActiveData2(arrayIndex + locI).StrValue = RHTValue
        Else
            ' RHTValue still holds the new state, so setting the opposite restores what the box
            ' showed before the click.
            If RHTValue = 1 Then
                chkInchCm(locI).Checked = False
            Else
                chkInchCm(locI).Checked = True
            End If

            frmActStat.action_status("Error - Capacity overflow, adjust diameter and/or length", 0)
            MVConfig.txtConfigStatus.Text = "Error - Capacity overflow, adjust diameter and/or length"

        End If

    End Sub

    ''' <summary>
    ''' Hands the export to excel_out; the button holds no state of its own.
    ''' </summary>
    Public Sub butExcelExport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        excel_out()

    End Sub

    Public Sub butExcelImport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        excel_in()

    End Sub

    ''' <summary>
    ''' Passes the edited unit text to fix_units_text for the "PV Units" entries of this circuit.
    ''' </summary>
    Public Sub txtUnit_Change(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        locI = sender.Tag
        If NoControlFix Then Exit Sub
        fix_units_text("PV Units", txtUnit(locI), locI)

    End Sub

    ''' <summary>
    ''' fix_units_keypress receives the event and applies the key itself; Handled stops the TextBox
    ''' from adding it again.
    ''' </summary>
    Public Sub txtUnit_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim locI As Integer

        locI = sender.Tag
        fix_units_keypress("PV Units", txtUnit(locI), locI, e)
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Same handling as txtUnit_Change, but for the "PV Tags" entries.
    ''' </summary>
    Public Sub txtTag_Change(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        locI = sender.Tag
        If NoControlFix Then Exit Sub
        fix_units_text("PV Tags", txtTag(locI), locI)

    End Sub

    Public Sub txtTag_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim locI As Integer

        locI = sender.Tag
        fix_units_keypress("PV Tags", txtTag(locI), locI, e)
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Stores the display format, then calls update_dec_feet_format, which runs for every format
    ''' change. The decimal-places combo is enabled only for format 0.
    ''' </summary>
    Public Sub cboDispForm_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub

        locN = "PV Display Format"
        arrayIndex = get_data_array_index(locN)

        locI = sender.Tag
        ActiveData2(arrayIndex + locI).StrValue = cboDispForm(locI).SelectedIndex
        update_dec_feet_format()
        If cboDispForm(locI).SelectedIndex = 0 Then 'only enable DP if regular format
            cboDispDP(locI).Enabled = True
        Else
            cboDispDP(locI).Enabled = False
        End If

    End Sub

    Public Sub cboDispForm_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Updates the display decimal places and passes the old and new values to fix_DP_changed with
    ''' mode 0. When ChangeFromMonitor is set, the table entry is not written here and the old value
    ''' comes from LastDispDP.
    ''' </summary>
    Public Sub cboDispDP_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String
        Dim oldDP As Byte

        If NoControlFix Then Exit Sub

        locN = "PV DispDP"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        ' For example, a stored value of 2 with 3 picked gives oldDP 2, writes 3, and sets
        ' LastDispDP to 3.
        If ChangeFromMonitor = False Then
            oldDP = ActiveData2(arrayIndex + locI).StrValue
            ActiveData2(arrayIndex + locI).StrValue = cboDispDP(locI).SelectedIndex


        Else
            ' With ChangeFromMonitor set, the table already holds the new value, so LastDispDP is
            ' the only record of the old value.
            oldDP = LastDispDP(locI)

        End If

        ' LastDispDP always follows the table, so the next change can find the old value even when
        ' it comes from the monitor.
        LastDispDP(locI) = CInt(ActiveData2(arrayIndex + locI).StrValue)
        fix_DP_changed(0, oldDP, locI)
    End Sub

    Public Sub cboDispDP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Like cboDispDP_Changed but for float decimal places: the old value always comes from the
    ''' table, and fix_DP_changed is called with mode 1.
    ''' </summary>
    Public Sub cboFloatDP_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String
        Dim oldDP As Byte

        If NoControlFix Then Exit Sub

        locN = "PV FloatDP"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        oldDP = ActiveData2(arrayIndex + locI).StrValue
        ActiveData2(arrayIndex + locI).StrValue = cboFloatDP(locI).SelectedIndex
        fix_DP_changed(1, oldDP, locI)

    End Sub

    Public Sub cboFloatDP_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Only Tags 0 and 1 are handled. An empty selection (-1) is ignored. The combo's Text, not its
    ''' index, is stored as the scale count, and init_scales then rebuilds that circuit's scales.
    ''' </summary>
    Public Sub cboScaleCount_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub

        locI = sender.Tag
        If locI > 1 Then Exit Sub

        If cboScaleCount(locI).SelectedIndex = -1 Then Exit Sub

        If NoControlFix Then Exit Sub
        locN = "ScaleCount"
        arrayIndex = get_data_array_index(locN)

        ActiveData2(arrayIndex + locI).StrValue = cboScaleCount(locI).Text
        init_scales(locI)

    End Sub

    Public Sub cboScaleCount_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True

    End Sub

    ''' <summary>
    ''' When a scale cell loses focus, an empty cell gets back GridCellBackup, the value it held
    ''' before the last key typed. The value is then reformatted through the hidden txtGridDummy
    ''' box, because fix_DP works on a TextBox.
    ''' </summary>
    Public Sub dgvScale_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)


        Dim locI As Integer
        Dim locC As Integer

        If NoControlFix Then Exit Sub

        locI = sender.Tag
        ' find_cell_index maps the grid, row and column to the ActiveData2 index whose Name gives
        ' the formatting rules for that cell.
        locC = find_cell_index(locI, dgvScale(locI).CurrentCell.RowIndex, dgvScale(locI).CurrentCell.ColumnIndex)

        If dgvScale(locI).CurrentCell.Value = "" Then dgvScale(locI).CurrentCell.Value = GridCellBackup 'F key pressed or the only key pressed

        MVConfig.txtGridDummy.Text = dgvScale(locI).CurrentCell.Value
        ' The caret position returned by fix_DP is not used here; only the reformatted text is
        ' copied back to the cell.
        locC = fix_DP(MVConfig.txtGridDummy, ActiveData2(locC).Name)
        dgvScale(locI).CurrentCell.Value = MVConfig.txtGridDummy.Text

    End Sub

    ''' <summary>
    ''' Applies keystrokes to a scale cell through the hidden txtGridDummy box. Enter (13) reformats
    ''' the cell. Any other key first saves the cell's value to GridCellBackup, then edits a copy
    ''' with chk_limits_2 and writes the result back to the cell.
    ''' </summary>
    Public Sub dgvScale_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim locI As Integer
        Dim locC As Integer
        Dim locK As Byte

        If NoControlFix Then Exit Sub

        locI = sender.Tag
        locK = Asc(e.KeyChar)

        If locK = 13 Then
            locC = find_cell_index(locI, dgvScale(locI).CurrentCell.RowIndex, dgvScale(locI).CurrentCell.ColumnIndex)

            MVConfig.txtGridDummy.Text = dgvScale(locI).CurrentCell.Value
            locC = fix_DP(MVConfig.txtGridDummy, ActiveData2(locC).Name)
            dgvScale(locI).CurrentCell.Value = MVConfig.txtGridDummy.Text

        Else

            locC = find_cell_index(locI, dgvScale(locI).CurrentCell.RowIndex, dgvScale(locI).CurrentCell.ColumnIndex)

            GridCellBackup = dgvScale(locI).CurrentCell.Value

            MVConfig.txtGridDummy.Text = dgvScale(locI).CurrentCell.Value

            ' PriFirstKey is set on cell entry, so the first key typed in a cell replaces the
            ' whole value instead of adding to it.
            If PriFirstKey Then
                MVConfig.txtGridDummy.Text = ""
                PriFirstKey = False
            End If

            locC = chk_limits_2(MVConfig.txtGridDummy, ActiveData2(locC).Name, locK)
            dgvScale(locI).CurrentCell.Value = MVConfig.txtGridDummy.Text

        End If

        ' Handled stops the grid from also applying the key, since the cell value was already set
        ' above.
        e.Handled = True

    End Sub

    ''' <summary>
    ''' Marks the next key in this cell as the first, for the replace-on-first-key rule in
    ''' dgvScale_KeyPress.
    ''' </summary>
    Public Sub dgvScale_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        If NoControlFix Then Exit Sub
        PriFirstKey = True
    End Sub

    ''' <summary>
    ''' Delete empties the cell; dgvScale_CellLeave then puts GridCellBackup back, so a cell never
    ''' stays empty.
    ''' </summary>
    Public Sub dgvScale_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs)

        Dim locI As Integer

        If NoControlFix Then Exit Sub

        locI = sender.Tag

        If e.KeyCode = Keys.Delete Then
            dgvScale(locI).CurrentCell.Value = ""
        End If


    End Sub

    ''' <summary>
    ''' Stores the enable state as "1" or "0", then refreshes the dependent tabs: this circuit's own
    ''' tabs, the filter A/B tabs and the analog output tabs.
    ''' </summary>
    Public Sub chkPVEnable_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "PV Enable"
        arrayIndex = get_data_array_index(locN)

        locI = sender.Tag
        If chkPVEnable(locI).Checked Then
            ActiveData2(arrayIndex + locI).StrValue = "1"
        Else
            ActiveData2(arrayIndex + locI).StrValue = "0"
        End If

        fix_tab_enables(locI)
        fix_filter_ABtab_enables()
        fix_Aout_tab_enables()

    End Sub

    ''' <summary>
    ''' Turns the combo position into a stored meter ID. Positions below 247 store position + 1, and
    ''' higher positions skip eight values. For example, 246 stores 247 and 247 stores 256, so 248
    ''' to 255 are never stored.
    ''' </summary>
    Public Sub cboSlaveID_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String
        Dim locM As Short

        locN = "Slave Meter ID"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        locM = cboSlaveID(locI).SelectedIndex
        If locM < 247 Then
            ActiveData2(arrayIndex + locI).StrValue = locM + 1
        Else
            ActiveData2(arrayIndex + locI).StrValue = locM + 8 + 1
        End If

        fix_filter_ABtab_enables()

    End Sub

    Public Sub cboSlaveID_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Stores the function code index, then calls fix_slave_register so the register controls
    ''' follow the new code.
    ''' </summary>
    Public Sub cboFunCode_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub

        locN = "Modbus FunCode"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        ActiveData2(arrayIndex + locI).StrValue = cboFunCode(locI).SelectedIndex

        fix_slave_register(locI)

    End Sub

    Public Sub cboFunCode_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Stores the 5/6-digit register flag as "1" or "0", then calls fix_slave_register, just as a
    ''' function code change does.
    ''' </summary>
    Public Sub chk56Reg_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "Modbus Reg 5_6 Digits"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        If chk56Reg(locI).Checked Then
            ActiveData2(arrayIndex + locI).StrValue = "1"
        Else
            ActiveData2(arrayIndex + locI).StrValue = "0"
        End If

        fix_slave_register(locI)
    End Sub

    Public Sub txtSlaveReg_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim locI As Integer
        Dim locK As Byte
        Dim locN As String
        Dim resultV As Integer

        locN = "Modbus Slave Reg"
        resultV = get_data_array_index(locN)

        locI = sender.Tag
        locK = Asc(e.KeyChar)

        txtSlaveReg(locI).SelectionStart = proc_txt(txtSlaveReg(locI), ActiveData2(resultV + locI).Name, Asc(e.KeyChar), txtSlaveReg(locI).SelectionStart, txtSlaveReg(locI).SelectionLength)
        e.Handled = True

    End Sub

    Public Sub txtSlaveReg_lv(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI As Integer
        Dim resultV As Integer
        Dim locN As String
        Dim arrayIndex As Integer

        locN = "Modbus Slave Reg"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        resultV = fix_DP(txtSlaveReg(locI), ActiveData2(arrayIndex + locI).Name)
        txtSlaveReg(locI).Select(resultV, 0)

    End Sub

    ''' <summary>
    ''' Stores the scan data type and sets the controls that depend on it. Type 2 enables the float
    ''' decimal places and disables the BinBCD and sign panels; any other type does the reverse. The
    ''' byte-order list is then rebuilt for the new type. The table is written even while
    ''' NoControlFix is set; only the scale rescaling is skipped then.
    ''' </summary>
    Public Sub cboScanDataType_Changed(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String
        Dim oldType As Byte
        Dim oldDP As Integer
        Dim currentTag As Integer

        locN = "Scan Data Type"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        ' The previous type is read before it is overwritten, so the rescaling runs only when the
        ' type actually crosses into or out of type 2.
        oldType = CInt(ActiveData2(arrayIndex + locI).StrValue)
        ActiveData2(arrayIndex + locI).StrValue = cboScanDataType(locI).SelectedIndex

        If cboScanDataType(locI).SelectedIndex = 2 Then
            cboFloatDP(locI).Enabled = True
            panBinBCD(locI).Enabled = False
            panSign(locI).Enabled = False
            If Not NoControlFix And Not oldType = 2 Then fix_scale_DP(0, locI, 2)
        Else
            cboFloatDP(locI).Enabled = False
            panBinBCD(locI).Enabled = True
            panSign(locI).Enabled = True
            ' When leaving type 2, the scales are rescaled from the stored float decimal places.
            If Not NoControlFix And oldType = 2 Then
                locN = "PV FloatDP"
                currentTag = get_data_array_index(locN)
                fix_scale_DP(CInt(ActiveData2(currentTag + locI).StrValue), locI, 2)
            End If


        End If

        ' The selection is saved before Items.Clear, because clearing the list leaves no item to
        ' select.
        oldDP = cboScanByteOrder(locI).SelectedIndex
        cboScanByteOrder(locI).Items.Clear()

        ' Type 0 offers only two byte orders. A previous choice above 1 falls back to index 0; for
        ' example, "3412" (index 3) becomes "1234".
        If cboScanDataType(locI).SelectedIndex = 0 Then
            cboScanByteOrder(locI).Items.AddRange(New Object() {"1234", "4321"})

            If oldDP > 1 Then oldDP = 0

        Else
            cboScanByteOrder(locI).Items.AddRange(New Object() {"1234", "4321", "2143", "3412"})
        End If

        set_cbo_index(cboScanByteOrder(locI), oldDP)

    End Sub

    Public Sub cboScanDataType_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' radBCD and radBinary both write the "Scan Data BinBCD" entry, each from its own button
    ''' state, so either Click gives the same result: 1 for BCD, 0 for binary. radSigned and
    ''' radUnsigned pair up the same way on "Scan Data Signed".
    ''' </summary>
    Public Sub radBCD_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "Scan Data BinBCD"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        If radBCD(locI).Checked Then
            ActiveData2(arrayIndex + locI).StrValue = "1"
        Else
            ActiveData2(arrayIndex + locI).StrValue = "0"
        End If

    End Sub

    Public Sub radBinary_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "Scan Data BinBCD"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        If radBinary(locI).Checked Then
            ActiveData2(arrayIndex + locI).StrValue = "0"
        Else
            ActiveData2(arrayIndex + locI).StrValue = "1"
        End If

    End Sub

    Public Sub radSigned_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "Scan Data Signed"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        If radSigned(locI).Checked Then
            ActiveData2(arrayIndex + locI).StrValue = "1"
        Else
            ActiveData2(arrayIndex + locI).StrValue = "0"
        End If

    End Sub

    Public Sub radUnsigned_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "Scan Data Signed"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        If radUnsigned(locI).Checked Then
            ActiveData2(arrayIndex + locI).StrValue = "0"
        Else
            ActiveData2(arrayIndex + locI).StrValue = "1"
        End If

    End Sub

    ''' <summary>
    ''' Stores the byte-order position; its meaning depends on the list built for the current data
    ''' type in cboScanDataType_Changed.
    ''' </summary>
    Public Sub cboScanByteOrder_Changed(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim arrayIndex As Integer
        Dim locI As Integer
        Dim locN As String

        locN = "Scan Data Byte Order"
        arrayIndex = get_data_array_index(locN)
        locI = sender.Tag
        ActiveData2(arrayIndex + locI).StrValue = cboScanByteOrder(locI).SelectedIndex
    End Sub

    Public Sub cboScanByteOrder_Keypress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Loads one relay's controls from the table entry at locI. The relay number and field come
    ''' from the entry's Name. For example, "Array R3 SetP" gives relay index 2 and field "SetP".
    ''' Entries for relays at or beyond RelayCount are skipped.
    ''' </summary>
    Public Sub set_relay_frames(ByVal locI As Integer)

        Dim oldFlag As Boolean
        Dim locJ, locL As Integer
        Dim modeWord As Integer
        Dim locN As String

        ' The caller's flag value is saved and put back at the end, so an outer loader that
        ' already set NoControlFix keeps it. While the flag is set, change handlers do not write
        ' the loaded values back into the table.
        oldFlag = NoControlFix
        NoControlFix = True

        ' Character 8 of the name is a single digit, 1-based, so only relays 1 to 9 can be parsed.
        locL = CByte(Mid(ActiveData2(locI).Name, 8, 1)) - 1 'get actual relay

        locN = Mid(ActiveData2(locI).Name, 10)

        If locL < RelayCount Then

            Select Case locN
                Case "Mode"
                    ' Mode word layout as used in this file: bits 3-5 action, bit 7 failsafe, bits
                    ' 8-9 input break, bits 10-14 source assignment.
                    modeWord = CUInt(ActiveData2(locI).StrValue)
                    cboRelAssign(locL).Items.Clear()
                    ' The 21 assignment entries follow the order of the values stored in bits
                    ' 10-14; entry 20 is "Multi PV".
                    cboRelAssign(locL).Items.AddRange(New Object() {"PV 1", "PV 2", "PV 3", "PV 4", "PV 5", "PV 6", "PV 7", "PV 8", "PV 9", "PV 10", "PV 11", "PV 12", "PV 13", "PV 14", "PV 15", "PV 16", "Math 1", "Math 2", "Math 3", "Math 4", "Multi PV"})
                    set_cbo_index(cboRelAssign(locL), (modeWord >> 10) And &H1F)
                    ' For example, mode &H1438 gives assignment (&H1438 >> 10) And &H1F = 5 ("PV
                    ' 6") and action (&H1438 >> 3) And 7 = 7, shown as 6.
                    locJ = (modeWord >> 3) And &H7
                    If locJ = 7 Then locJ = 6

                    ' With reset off, every action above 0 is shown one position lower;
                    ' srv_relay_Action adds the 1 back when storing.
                    If Not RelayResetOn(locL) And locJ > 0 Then locJ = locJ - 1
                    set_cbo_index(cboRelAction(locL), locJ)
                    fix_relay_break(locI)
                    ' Bit 7 selects the failsafe radio. Setting Checked on one button of the pair
                    ' also clears the other.
                    If modeWord And &H80 Then
                        radFSOn(locL).Checked = True
                    Else
                        radFSOff(locL).Checked = True
                    End If

                Case "SetP"
                    ' fix_DP_from_data formats the stored value for display, so the setpoint,
                    ' delay and sample fields all show their entry's decimal places.
                    locN = fix_DP_from_data(locI)
                    txtSetPoint(locL).Text = locN

                Case "ResetP"
                    locN = fix_DP_from_data(locI)
                    txtResetPoint(locL).Text = locN

                Case "OnDelay"
                    locN = fix_DP_from_data(locI)
                    txtOnDelay(locL).Text = locN

                Case "OffDelay"
                    locN = fix_DP_from_data(locI)
                    txtOffDelay(locL).Text = locN

                Case "Sample"
                    locN = fix_DP_from_data(locI)
                    txtSample(locL).Text = locN

            End Select

        End If

        NoControlFix = oldFlag

    End Sub

    ''' <summary>
    ''' Stores a new source assignment for the relay given by the Tag. Bits 0-9 of the mode word are
    ''' kept, and the combo index is written into bits 10 and up. For example, word &amp;H0085 with
    ''' "PV 3" (index 2) becomes &amp;H0885. Multi PV shows the selection panel; any other source
    ''' rescales the relay's points.
    ''' </summary>
    Public Sub srv_relay_Assign(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex, relayIndex As Integer
        Dim locJ As UInt16
        Dim locN As String
        Dim currentDP As Byte
        Dim currentRelay As UInt16

        If NoControlFix Then Exit Sub

        'assigns relays from input

        locN = "Array R1 Mode"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        relayIndex = sender.Tag
        ' Relay records are six entries apart, starting at "Array R1 Mode", so relay n's mode word
        ' is at the start + 6 × n.
        dataIndex = dataIndex + (6 * relayIndex)

        ' The decimal places are read before the assignment changes, so cleanup_relay_assign can
        ' rescale from the old source's format to the new one.
        currentDP = get_relay_DP(dataIndex)
        currentRelay = CUShort(ActiveData2(dataIndex).StrValue) And &H3FF

        locJ = cboRelAssign(relayIndex).SelectedIndex
        ActiveData2(dataIndex).StrValue = currentRelay Or (locJ << 10)
        update_dec_feet_format()

        ' For Multi PV, the sources are chosen on the panel and butMSDone_Click then does the
        ' rescaling.
        If locJ = 20 Then
            panMultiSource(relayIndex).Visible = True
        Else
            txtMultiSource(relayIndex).Visible = False
            cleanup_relay_assign(relayIndex, currentDP)
        End If

    End Sub

    Public Sub srv_relay_Assign_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Updates the controls that depend on a relay's source after it changes. The relay break is
    ''' recalculated. The setpoint and reset point, at +1 and +2 in the relay record, are rescaled
    ''' from currentDP. Each analog output display pair is rescaled from its previous source's
    ''' decimal places before those are refreshed.
    ''' </summary>
    Public Sub cleanup_relay_assign(ByVal relayIndex As Integer, ByVal currentDP As Integer)

        Dim locN As String
        Dim index As Integer
        Dim offsetIndex As Integer

        locN = "Array R1 Mode"
        index = get_data_array_index(locN)
        offsetIndex = relayIndex
        index = index + (offsetIndex * 6)

        If relayIndex < RelayCount Then
            fix_relay_break(index)
            adjust_DP(txtSetPoint(offsetIndex), ActiveData2(index + 1).Name, currentDP)
            adjust_DP(txtResetPoint(offsetIndex), ActiveData2(index + 2).Name, currentDP)
            ' Each channel is adjusted with its Last*AoutSrc value first, and only then is that
            ' value refreshed from get_AOut_DP. This order lets the next call know the decimal
            ' places the text currently shows. Channel 1 uses an empty prefix; the others use
            ' "CH2" and "CH3".
            adjust_DP(MVConfig.txtAoutDisp_1, "AoutDisplay_1", LastCH1AoutSrc)
            adjust_DP(MVConfig.txtAoutDisp_2, "AoutDisplay_2", LastCH1AoutSrc)
            locN = ""
            LastCH1AoutSrc = get_AOut_DP(locN)
            adjust_DP(MVConfig.txtCH2AoutDisp_1, "CH2 AoutDisplay_1", LastCH2AoutSrc)
            adjust_DP(MVConfig.txtCH2AoutDisp_2, "CH2 AoutDisplay_2", LastCH2AoutSrc)
            locN = "CH2"
            LastCH2AoutSrc = get_AOut_DP(locN)
            adjust_DP(MVConfig.txtCH3AoutDisp_1, "CH3 AoutDisplay_1", LastCH3AoutSrc)
            adjust_DP(MVConfig.txtCH3AoutDisp_2, "CH3 AoutDisplay_2", LastCH3AoutSrc)
            locN = "CH3"
            LastCH3AoutSrc = get_AOut_DP(locN)
        End If

    End Sub

    ''' <summary>
    ''' Turns the sixteen PV checkboxes of a relay's multi-source panel into a bit mask, with bit k
    ''' meaning PV k+1. It builds the summary text and stores the mask in the relay's "Relay Multi
    ''' Source" entry. For example, PV1 and PV3 checked give mask 5 and text "PV1, PV3"; none
    ''' checked gives 0 and "None".
    ''' </summary>
    Public Sub butMSDone_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex, locI, relayIndex As Integer
        Dim locN As String
        Dim currentDP As Integer
        Dim currentBit As Integer
        Dim currentMS As UInt16
        Dim locJ As UInt16

        If NoControlFix Then Exit Sub

        locN = "Array R1 Mode"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        relayIndex = sender.Tag
        dataIndex = dataIndex + (6 * relayIndex)

        currentDP = get_relay_DP(dataIndex)
        currentBit = 1
        currentMS = 0

        txtMultiSource(relayIndex).Text = "None"

        ' 100 marks that no PV has been listed yet, so the first match starts the text without a
        ' leading comma.
        locJ = 100
        For locI = 0 To 15
            If chkMSSelect(relayIndex, locI).Checked Then

                currentMS = currentMS Or currentBit
                If locJ = 100 Then
                    locJ = locI
                    txtMultiSource(relayIndex).Text = "PV" & locI + 1
                Else
                    txtMultiSource(relayIndex).Text = txtMultiSource(relayIndex).Text & ", PV" & locI + 1
                End If
            End If
            currentBit = currentBit * 2
        Next

        ' Unlike the mode record, this block has one entry per relay, so the relay index is added
        ' without the 6 stride.
        locN = "Relay Multi Source"
        locI = get_data_array_index(locN)
        ActiveData2(locI + relayIndex).StrValue = currentMS

        cleanup_relay_assign(relayIndex, currentDP)

        ' The summary text replaces the panel once the choice is stored.
        txtMultiSource(relayIndex).Visible = True
        panMultiSource(relayIndex).Visible = False

    End Sub

    ''' <summary>
    ''' Loads a relay's multi-source panel from the stored mask at dataIndex. Each checkbox is set
    ''' from its bit and the summary text is rebuilt the same way as in butMSDone_Click. The summary
    ''' is shown only while the relay is assigned to Multi PV (index 20).
    ''' </summary>
    Public Sub set_multisource_checks(ByVal dataIndex As Integer)

        Dim locI, relayIndex As Integer
        Dim locN As String
        Dim currentDP As Integer
        Dim currentBit As Integer
        Dim currentMS As UInt16
        Dim locJ As UInt16

        ' The relay index comes from the number in the entry's name, not from a Tag.
        relayIndex = get_value_in_name(dataIndex)

        'offset by relay index
        locN = "Array R1 Mode"
        locI = get_data_array_index(locN)

        locI = locI + (6 * relayIndex)

        currentDP = get_relay_DP(locI)
        currentBit = 1
        currentMS = ActiveData2(dataIndex).StrValue

        txtMultiSource(relayIndex).Text = "None"

        locJ = 100
        For locI = 0 To 15
            ' Each box is cleared before its bit is tested, so boxes from an earlier load do not
            ' stay checked.
            chkMSSelect(relayIndex, locI).Checked = False
            If currentMS And currentBit Then

                chkMSSelect(relayIndex, locI).Checked = True

                If locJ = 100 Then
                    locJ = locI
                    txtMultiSource(relayIndex).Text = "PV" & locI + 1
                Else
                    txtMultiSource(relayIndex).Text = txtMultiSource(relayIndex).Text & ", PV" & locI + 1
                End If
            End If
            currentBit = currentBit * 2
        Next

        cleanup_relay_assign(relayIndex, currentDP)

        If cboRelAssign(relayIndex).SelectedIndex = 20 Then
            txtMultiSource(relayIndex).Visible = True
        Else
            txtMultiSource(relayIndex).Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Clicking the summary swaps it for the selection panel; butMSDone_Click swaps them back.
    ''' </summary>
    Public Sub txtMultiSource_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim relayIndex As Integer

        relayIndex = sender.Tag
        panMultiSource(relayIndex).Visible = True
        txtMultiSource(relayIndex).Visible = False

    End Sub

    ''' <summary>
    ''' Writes the chosen action into bits 3-5 of the mode word and keeps the other bits.
    ''' </summary>
    Public Sub srv_relay_Action(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex, locI As Integer
        Dim locN As String
        Dim currentact As UInt16
        Dim currentMode As UInt16

        If NoControlFix Then Exit Sub

        locN = "Array R1 Mode"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)

        currentact = cboRelAction(locI).SelectedIndex
        currentMode = CUShort(ActiveData2(dataIndex).StrValue) And &HFFC7 'keep rest of word

        ' With reset off, set_relay_frames shows every action above 0 one entry lower.
        If Not RelayResetOn(locI) And currentact > 0 Then currentact = currentact + 1
        ' Action 6 is stored as 7. For example, with reset off, position 5 becomes 6 and then 7,
        ' which set_relay_frames shows as 6 and then 5.
        If currentact = 6 Then currentact = currentact + 1

        ActiveData2(dataIndex).StrValue = currentMode Or (currentact << 3)


    End Sub

    Public Sub srv_relay_Action_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Sample, setpoint, reset point and delay boxes locate relay n's entry at the named "Array R1"
    ''' field plus 6 × n, then edit it with proc_txt on keypress and fix_DP on leave.
    ''' </summary>
    Public Sub srv_relay_Sample_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim dataIndex, locI As Integer
        Dim locK As Byte
        Dim locN As String

        locN = "Array R1 Sample"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)


        locK = Asc(e.KeyChar)

        txtSample(locI).SelectionStart = proc_txt(txtSample(locI), ActiveData2(dataIndex).Name, Asc(e.KeyChar), txtSample(locI).SelectionStart, txtSample(locI).SelectionLength)
        e.Handled = True

    End Sub

    Public Sub srv_relay_Sample_lv(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex, locI As Integer
        Dim locN As String
        Dim resultV As Integer

        locN = "Array R1 Sample"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)
        resultV = fix_DP(txtSample(locI), ActiveData2(dataIndex).Name)
        txtSample(locI).Select(resultV, 0)

    End Sub

    Public Sub srv_relay_SetPoint_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim dataIndex, locI As Integer
        Dim locK As Byte
        Dim locN As String

        locN = "Array R1 SetP"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)

        locK = Asc(e.KeyChar)

        txtSetPoint(locI).SelectionStart = proc_txt(txtSetPoint(locI), ActiveData2(dataIndex).Name, Asc(e.KeyChar), txtSetPoint(locI).SelectionStart, txtSetPoint(locI).SelectionLength)
        e.Handled = True


    End Sub

    Public Sub srv_relay_SetPoint_lv(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex, locI As Integer
        Dim locN As String
        Dim resultV As Integer

        locN = "Array R1 SetP"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)
        resultV = fix_DP(txtSetPoint(locI), ActiveData2(dataIndex).Name)
        txtSetPoint(locI).Select(resultV, 0)


    End Sub

    Public Sub srv_relay_ResetPoint_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim dataIndex, locI As Integer
        Dim locK As Byte
        Dim locN As String

        locN = "Array R1 ResetP"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)

        locK = Asc(e.KeyChar)

        txtResetPoint(locI).SelectionStart = proc_txt(txtResetPoint(locI), ActiveData2(dataIndex).Name, Asc(e.KeyChar), txtResetPoint(locI).SelectionStart, txtResetPoint(locI).SelectionLength)
        e.Handled = True


    End Sub

    Public Sub srv_relay_ResetPoint_lv(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex, locI As Integer
        Dim locN As String
        Dim resultV As Integer

        locN = "Array R1 ResetP"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)
        resultV = fix_DP(txtResetPoint(locI), ActiveData2(dataIndex).Name)
        txtResetPoint(locI).Select(resultV, 0)


    End Sub

    Public Sub srv_relay_OnDelay_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim dataIndex, locI As Integer
        Dim locK As Byte
        Dim locN As String

        locN = "Array R1 OnDelay"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)

        locK = Asc(e.KeyChar)

        txtOnDelay(locI).SelectionStart = proc_txt(txtOnDelay(locI), ActiveData2(dataIndex).Name, Asc(e.KeyChar), txtOnDelay(locI).SelectionStart, txtOnDelay(locI).SelectionLength)
        e.Handled = True
    End Sub

    Public Sub srv_relay_OnDelay_lv(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex, locI As Integer
        Dim locN As String
        Dim resultV As Integer

        locN = "Array R1 OnDelay"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)
        resultV = fix_DP(txtOnDelay(locI), ActiveData2(dataIndex).Name)
        txtOnDelay(locI).Select(resultV, 0)


    End Sub

    Public Sub srv_relay_OffDelay_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim dataIndex, locI As Integer
        Dim locK As Byte
        Dim locN As String

        locN = "Array R1 OffDelay"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)

        locK = Asc(e.KeyChar)

        txtOffDelay(locI).SelectionStart = proc_txt(txtOffDelay(locI), ActiveData2(dataIndex).Name, Asc(e.KeyChar), txtOffDelay(locI).SelectionStart, txtOffDelay(locI).SelectionLength)
        e.Handled = True

    End Sub

    Public Sub srv_relay_OffDelay_lv(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim dataIndex, locI As Integer
        Dim locN As String
        Dim resultV As Integer

        locN = "Array R1 OffDelay"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)
        resultV = fix_DP(txtOffDelay(locI), ActiveData2(dataIndex).Name)
        txtOffDelay(locI).Select(resultV, 0)


    End Sub

    ''' <summary>
    ''' Clears bit 7 and sets it again only when the On button is checked. srv_relay_FSOff does the
    ''' same from the Off button, so either handler leaves the bit matching the pair.
    ''' </summary>
    Public Sub srv_relay_FSOn(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI, dataIndex As Integer
        Dim locN As String
        Dim strData As UInt16

        locN = "Array R1 Mode"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)

        strData = CUShort(ActiveData2(dataIndex).StrValue) And &HFF7F
        If radFSOn(locI).Checked Then strData = strData Or &H80
        ActiveData2(dataIndex).StrValue = strData 'add in FS

    End Sub

    Public Sub srv_relay_FSOff(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim locI, dataIndex As Integer
        Dim locN As String
        Dim strData As UInt16

        locN = "Array R1 Mode"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)

        strData = CUShort(ActiveData2(dataIndex).StrValue) And &HFF7F
        If Not radFSOff(locI).Checked Then strData = strData Or &H80 'assumes FS is on
        ActiveData2(dataIndex).StrValue = strData 'add in FS

    End Sub

    ''' <summary>
    ''' Writes the input-break index into bits 8-9. For example, index 2 gives &amp;H200 after the
    ''' old bits are cleared with &amp;HFCFF.
    ''' </summary>
    Public Sub srv_relay_InBreak(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI, dataIndex As Integer
        Dim locJ As UInt16
        Dim locN As String
        Dim strData As UInt16

        locN = "Array R1 Mode"
        dataIndex = get_data_array_index(locN)

        'offset by relay index
        locI = sender.Tag
        dataIndex = dataIndex + (6 * locI)

        locJ = cboInBreak(locI).SelectedIndex
        strData = CUShort(ActiveData2(dataIndex).StrValue) And &HFCFF
        ActiveData2(dataIndex).StrValue = strData Or (locJ << 8)

    End Sub

    Public Sub srv_relay_InBreak_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Shows a function key's stored code by finding its position in FKeyMBXlate, which matches the
    ''' combo's item order. A code that is not found leaves locK at Length and is clamped to the
    ''' last entry, so it shows as the last item.
    ''' </summary>
    Public Sub set_userFkey_frames(ByVal locI As Integer)

        Dim locQ As Byte
        Dim locJ, locK As Integer

        locQ = ActiveData2(locI).StrValue

        For locK = 0 To FKeyMBXlate.Length - 1
            If locQ = FKeyMBXlate(locK) Then Exit For
        Next

        If locK = FKeyMBXlate.Length Then locK = locK - 1
        ' The key number comes from the entry's name, which picks the cboFKey control.
        locJ = get_value_in_name(locI)
        set_cbo_index(cboFKey(locJ), locK)

    End Sub

    ''' <summary>
    ''' Stores the code at the selected position of FKeyMBXlate, the reverse of set_userFkey_frames.
    ''' </summary>
    Public Sub srv_user_FKey(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locJ As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub

        locN = "Array F"
        locJ = get_data_array_index(locN)
        locI = sender.Tag
        ActiveData2(locI + locJ).StrValue = FKeyMBXlate(cboFKey(locI).SelectedIndex)

    End Sub

    Public Sub srv_user_FKey_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Loads a digital input combo by finding the stored code in DigIMBXlate, with the same
    ''' last-entry fallback as the function keys. Entries for inputs at or beyond DigIOCount have
    ''' their value set to 0 instead.
    ''' </summary>
    Public Sub set_userDigIn_frames(ByVal locI As Integer)

        Dim locV As Byte
        Dim locM As Integer
        Dim locK As Integer

        locM = get_value_in_name(locI)

        If locM < DigIOCount Then

            locV = ActiveData2(locI).StrValue

            For locK = 0 To DigIMBXlate.Length - 1
                If locV = DigIMBXlate(locK) Then Exit For
            Next

            If locK = DigIMBXlate.Length Then locK = locK - 1
            set_cbo_index(cboDigIn(locM), locK)

        Else
            ActiveData2(locI).StrValue = 0
        End If

    End Sub

    ''' <summary>
    ''' Stores the code at the selected position of DigIMBXlate.
    ''' </summary>
    Public Sub srv_user_DigIn(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locJ As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub

        locN = "Array I"
        locJ = get_data_array_index(locN)
        locI = sender.Tag
        ActiveData2(locI + locJ).StrValue = DigIMBXlate(cboDigIn(locI).SelectedIndex)

    End Sub

    Public Sub srv_user_DigIn_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Same lookup and fallback as set_userDigIn_frames, but for digital outputs through
    ''' DigOMBXlate.
    ''' </summary>
    Public Sub set_userDigOut_frames(ByVal locI As Integer)

        Dim locQ As Byte
        Dim locM As Integer
        Dim locK As Integer

        locM = get_value_in_name(locI)

        If locM < DigIOCount Then

            locQ = ActiveData2(locI).StrValue

            For locK = 0 To DigOMBXlate.Length - 1
                If locQ = DigOMBXlate(locK) Then Exit For
            Next

            If locK = DigOMBXlate.Length Then locK = locK - 1
            set_cbo_index(cboDigOut(locM), locK)

        Else
            ActiveData2(locI).StrValue = 0
        End If

    End Sub

    ''' <summary>
    ''' Stores the code at the selected position of DigOMBXlate.
    ''' </summary>
    Public Sub srv_user_DigOut(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locJ As Integer
        Dim locI As Integer
        Dim locN As String

        If NoControlFix Then Exit Sub

        locN = "Array O"
        locJ = get_data_array_index(locN)
        locI = sender.Tag
        ActiveData2(locI + locJ).StrValue = DigOMBXlate(cboDigOut(locI).SelectedIndex)

    End Sub

    Public Sub srv_user_DigOut_kp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Loads a manual relay control. The ManualState entry decides whether the label and panel are
    ''' enabled; in the other case only the label is disabled. The button is checked for any stored
    ''' value other than "0".
    ''' </summary>
    Public Sub set_man_Relay(ByVal locI As Integer)

        Dim locJ, locK As Integer
        Dim locN As String

        locJ = get_value_in_name(locI)

        If locJ < RelayCount Then
            'only enable and set relays in active in config file
            locN = "ManualState"
            locK = get_data_array_index(locN)

            If ActiveData2(locK).StrValue = "1" Then
                lblRelayCntrl(locJ).Enabled = True
                panRelayCntrl(locJ).Enabled = True
            Else
                lblRelayCntrl(locJ).Enabled = False
            End If

            If ActiveData2(locI).StrValue = "0" Then
                radRelayOnOff(locJ).Checked = False
            Else
                radRelayOnOff(locJ).Checked = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Toggles the manual state of the relay given by the Tag in the "Array M" block.
    ''' </summary>
    Public Sub srv_man_Relay_event(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI, dataIndex As Integer
        Dim locN As String

        locN = "Array M"
        dataIndex = get_data_array_index(locN)
        locI = sender.Tag

        ' A click stores the opposite of the stored state and sets the button to match, so each
        ' click toggles the manual relay state (Mono flips Checked before Click despite AutoCheck).
        If ActiveData2(locI + dataIndex).StrValue <> "0" Then
            ActiveData2(locI + dataIndex).StrValue = "0"
            radRelayOnOff(locI).Checked = False
        Else
            ActiveData2(locI + dataIndex).StrValue = "1"
            radRelayOnOff(locI).Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Same as set_man_Relay, but for the digital output controls.
    ''' </summary>
    Public Sub set_man_DigOut(ByVal locI As Integer)

        Dim locJ, locK As Integer
        Dim locN As String

        locJ = get_value_in_name(locI)

        If locJ < DigIOCount Then
            'only enable and set relays in active in config file
            locN = "ManualState"
            locK = get_data_array_index(locN)

            If ActiveData2(locK).StrValue = "1" Then
                lblDOCntrl(locJ).Enabled = True
                panDOCntrl(locJ).Enabled = True
            Else
                lblDOCntrl(locJ).Enabled = False
            End If

            If ActiveData2(locI).StrValue = "0" Then
                radDOOnOff(locJ).Checked = False
            Else
                radDOOnOff(locJ).Checked = True
            End If

        End If

    End Sub

    ''' <summary>
    ''' Toggles the stored digital output state in the "Array D" block and sets the button to match,
    ''' the same way as the manual relay handler.
    ''' </summary>
    Public Sub srv_man_DigOut_event(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim locI, dataIndex As Integer
        Dim locN As String

        locN = "Array D"
        dataIndex = get_data_array_index(locN)
        locI = sender.Tag

        If ActiveData2(locI + dataIndex).StrValue <> "0" Then
            ActiveData2(locI + dataIndex).StrValue = "0"
            radDOOnOff(locI).Checked = False
        Else
            ActiveData2(locI + dataIndex).StrValue = "1"
            radDOOnOff(locI).Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Sets the force buttons, the relay and digital output labels, and the analog output label
    ''' from the manual state value at locI: "1" is manual, anything else is automatic.
    ''' </summary>
    Public Sub set_manual_control(ByVal locI As Integer)

        Dim locJ As Integer

        If ActiveData2(locI).StrValue = "1" Then
            MVConfig.butForceAuto.Enabled = True 'always enabled if forced to manual
            MVConfig.butForceAuto.BackColor = Color.WhiteSmoke
            MVConfig.butForceManual.BackColor = Color.Yellow

            For locJ = 0 To RelayCount - 1
                lblRelayCntrl(locJ).Enabled = True
            Next

            For locJ = 0 To DigIOCount - 1
                lblDOCntrl(locJ).Enabled = True
            Next

            MVConfig.lblAoutMan.Enabled = True

        Else
            MVConfig.butForceManual.Enabled = True
            MVConfig.butForceManual.BackColor = Color.WhiteSmoke
            MVConfig.butForceAuto.BackColor = Color.LawnGreen

            For locJ = 0 To RelayCount - 1
                lblRelayCntrl(locJ).Enabled = False
            Next

            For locJ = 0 To DigIOCount - 1
                lblDOCntrl(locJ).Enabled = False
            Next

            MVConfig.lblAoutMan.Enabled = False

        End If

    End Sub

    ''' <summary>
    ''' Builds the combo item lists and the code tables for the function keys, digital inputs and
    ''' digital outputs. Each table is filled group by group in the same order that the matching
    ''' strings are added to the combos, so SelectedIndex k selects table entry k. The four extra
    ''' relay or alarm entries are added only when RelayCount is above 4.
    ''' </summary>
    Public Sub init_Func_DIO_arrays()

        Dim locI, locJ, locK As Integer
        Dim locCount As Byte

        ReDim alarmStr(3)
        alarmStr(0) = "Alarm 5"
        alarmStr(1) = "Alarm 6"
        alarmStr(2) = "Alarm 7"
        alarmStr(3) = "Alarm 8"

        ReDim alarmValue(3)
        alarmValue(0) = 15
        alarmValue(1) = 16
        alarmValue(2) = 17
        alarmValue(3) = 18

        ReDim relayStr(3)
        relayStr(0) = "Set 5 "
        relayStr(1) = "Set 6 "
        relayStr(2) = "Set 7 "
        relayStr(3) = "Set 8 "

        ReDim relayValue(3)
        relayValue(0) = 20
        relayValue(1) = 21
        relayValue(2) = 22
        relayValue(3) = 23

        ReDim menuStr(3)
        menuStr(0) = "Menu"
        menuStr(1) = "Right/F1"
        menuStr(2) = "Up/F2"
        menuStr(3) = "Enter/F3"

        ReDim menuValue(3)
        menuValue(0) = 1
        menuValue(1) = 2
        menuValue(2) = 3
        menuValue(3) = 4

        ReDim forceOnStr(3)
        forceOnStr(0) = "Force On 1"
        forceOnStr(1) = "Force On 2"
        forceOnStr(2) = "Force On 3"
        forceOnStr(3) = "Force On 4"

        ReDim forceOnValue(3)
        forceOnValue(0) = 40
        forceOnValue(1) = 41
        forceOnValue(2) = 42
        forceOnValue(3) = 43

        ' locCount is 0 or 4. It sizes the optional group in each table and, used as a condition,
        ' decides whether that group is added to the combos.
        locCount = 0
        If RelayCount > 4 Then locCount = 4

        locK = 4
        ReDim firstStr(9)
        firstStr(0) = "Acknowledge"
        firstStr(1) = "Reset Menu"
        firstStr(2) = "Reset Max"
        firstStr(3) = "Reset Min"
        firstStr(4) = "Reset Max/Min"
        firstStr(5) = "Relay" 'used for display purposes only, not an actual item
        firstStr(6) = "Set 1 "
        firstStr(7) = "Set 2 "
        firstStr(8) = "Set 3 "
        firstStr(9) = "Set 4 "

        ReDim firstValue(9)
        firstValue(0) = 5
        firstValue(1) = 66
        firstValue(2) = 10
        firstValue(3) = 11
        firstValue(4) = 12
        firstValue(5) = 15
        firstValue(6) = 16
        firstValue(7) = 17
        firstValue(8) = 18
        firstValue(9) = 19


        ReDim secondStr(2 + 3)
        secondStr(0) = "Relay Disable"
        secondStr(1) = "Relay Enable"
        secondStr(2) = "Output Hold"
        secondStr(3) = "Display Hold"
        secondStr(4) = "Disable"
        secondStr(5) = "Control Menu"

        ReDim secondValue(2 + 3)
        secondValue(0) = 27
        secondValue(1) = 28
        secondValue(2) = 29
        secondValue(3) = 26
        secondValue(4) = 0
        secondValue(5) = 67

        ReDim thirdStr(2)

        thirdStr(0) = "Scan Start/Stop "
        thirdStr(1) = "Display Next"
        thirdStr(2) = "Display Previous"

        ReDim thirdValue(2)
        thirdValue(0) = 68
        thirdValue(1) = 69
        thirdValue(2) = 70

        ' With four relays or fewer this gives 10 + 0 + 6 + 3 = 19 entries; with more relays it
        ' gives 23.
        ReDim FKeyMBXlate(firstValue.Length + locCount + secondValue.Length + thirdValue.Length - 1)

        locJ = 0
        ' In VB a For loop's start and end are evaluated once, and after the loop the counter
        ' holds the end + 1. So each following "For locI = locI To ..." carries on from the next
        ' free table position: after the first loop locI is 10, and the relay group fills 10 to
        ' 13.
        For locI = 0 To firstValue.Length - 1
            FKeyMBXlate(locI) = firstValue(locJ)
            locJ = locJ + 1
        Next

        If locCount Then
            locJ = 0
            For locI = locI To locI + 4 - 1
                FKeyMBXlate(locI) = relayValue(locJ)
                locJ = locJ + 1
            Next
        End If

        locJ = 0
        For locI = locI To locI + secondValue.Length - 1
            FKeyMBXlate(locI) = secondValue(locJ)
            locJ = locJ + 1
        Next

        locJ = 0
        For locI = locI To locI + thirdValue.Length - 1
            FKeyMBXlate(locI) = thirdValue(locJ)
            locJ = locJ + 1
        Next

        'set up F Key array index for master scan control
        For locK = 0 To 3

            ' The four function-key combos get the strings in the same group order used for
            ' FKeyMBXlate above.
            cboFKey(locK).Items.Clear()
            cboFKey(locK).Items.AddRange(firstStr)
            If locCount Then cboFKey(locK).Items.AddRange(relayStr)
            cboFKey(locK).Items.AddRange(secondStr)
            cboFKey(locK).Items.AddRange(thirdStr)

        Next

        'set up Dig IO array index
        ReDim DigIMBXlate(menuStr.Length + firstValue.Length + locCount + secondValue.Length + forceOnValue.Length + thirdValue.Length - 1)
        ' The digital input table puts the menu group first, then the same groups as the function
        ' keys, with the force-on group before the last group. That gives 27 entries, or 31 with
        ' the relay group.
        locJ = 0
        For locI = 0 To menuStr.Length - 1
            DigIMBXlate(locI) = menuValue(locJ)
            locJ = locJ + 1
        Next

        locJ = 0
        For locI = locI To locI + firstValue.Length - 1
            DigIMBXlate(locI) = firstValue(locJ)
            locJ = locJ + 1
        Next

        If locCount Then
            locJ = 0
            For locI = locI To locI + 4 - 1
                DigIMBXlate(locI) = relayValue(locJ)
                locJ = locJ + 1
            Next
        End If

        locJ = 0
        For locI = locI To locI + secondValue.Length - 1
            DigIMBXlate(locI) = secondValue(locJ)
            locJ = locJ + 1
        Next

        locJ = 0
        For locI = locI To locI + forceOnValue.Length - 1
            DigIMBXlate(locI) = forceOnValue(locJ)
            locJ = locJ + 1
        Next

        locJ = 0
        For locI = locI To locI + thirdValue.Length - 1
            DigIMBXlate(locI) = thirdValue(locJ)
            locJ = locJ + 1
        Next

        ' Each digital input combo adds the string groups in the order DigIMBXlate was filled.
        For locK = 0 To DigIOCount - 1

            cboDigIn(locK).Items.Clear()
            cboDigIn(locK).Items.AddRange(menuStr)
            cboDigIn(locK).Items.AddRange(firstStr)
            If locCount Then cboDigIn(locK).Items.AddRange(relayStr)
            cboDigIn(locK).Items.AddRange(secondStr)
            cboDigIn(locK).Items.AddRange(forceOnStr)
            cboDigIn(locK).Items.AddRange(thirdStr)

        Next

        ' firstStr, firstValue, secondStr and secondValue are reused with new contents for the
        ' outputs. AddRange has already copied the earlier strings into the function key and input
        ' combos, so those combos keep their items.
        ReDim firstStr(7)
        firstStr(0) = "Acknowledge"
        firstStr(1) = "Reset Max"
        firstStr(2) = "Reset Min"
        firstStr(3) = "Reset Max/Min"
        firstStr(4) = "Alarm 1"
        firstStr(5) = "Alarm 2"
        firstStr(6) = "Alarm 3"
        firstStr(7) = "Alarm 4"

        ReDim firstValue(7)
        firstValue(0) = 1
        firstValue(1) = 6
        firstValue(2) = 7
        firstValue(3) = 8
        firstValue(4) = 11
        firstValue(5) = 12
        firstValue(6) = 13
        firstValue(7) = 14

        ReDim secondStr(0)
        secondStr(0) = "Disable"

        ReDim secondValue(0)
        secondValue(0) = 0

        'setup Dig O utput array decode
        ReDim DigOMBXlate(firstValue.Length + locCount + secondValue.Length + 1 - 1)
        ' The output table holds the eight first-group codes, the four alarm codes when locCount
        ' is set, then the Disable code.
        locJ = 0
        For locI = 0 To firstValue.Length - 1
            DigOMBXlate(locI) = firstValue(locJ)
            locJ = locJ + 1
        Next

        If locCount Then
            locJ = 0
            For locI = locI To locI + 4 - 1
                DigOMBXlate(locI) = alarmValue(locJ)
                locJ = locJ + 1
            Next
        End If

        locJ = 0
        For locI = locI To locI + secondValue.Length - 1
            DigOMBXlate(locI) = secondValue(locJ)
            locJ = locJ + 1
        Next

        'set up Dig IO array index
        For locK = 0 To DigIOCount - 1

            ' Each output combo adds alarmStr under the same locCount condition as alarmValue,
            ' which keeps positions and codes aligned.
            cboDigOut(locK).Items.Clear()
            cboDigOut(locK).Items.AddRange(firstStr)
            If locCount Then cboDigOut(locK).Items.AddRange(alarmStr)
            cboDigOut(locK).Items.AddRange(secondStr)

        Next

    End Sub

End Module
End Namespace
