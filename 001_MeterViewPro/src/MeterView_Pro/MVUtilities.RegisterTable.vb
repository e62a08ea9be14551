Option Explicit On

Namespace MeterView_Pro
Partial Module MVUtilities

#Region "Sub Init_Constants"

    'Parameter utility
    Public Sub init_constants()
        ' LocalIndex is the frame cursor passed to every fill_record call. It is read back at the
        ' frame boundary and at the totals, so the order of the calls below decides which block
        ' each record falls in.
        Dim LocalIndex As Integer = 0

        ' DataArrayIndex restarts at zero on each call, so the block sizes derived from it below
        ' are measured from the first record. Every block count is a difference of this counter,
        ' so inserting a record shifts every later boundary.
        DataArrayIndex = 0

        ' The model and option registers 90 to 95 are single UINT16 values. 93 to 95 are
        ' read-only, while 90 to 92 are writable and use PG.PD_NONE.
        fill_record(LocalIndex, "MeterModelRes", 93, 0, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 8, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "", "", PG.AllModels, _
            PRT_SRC.ACT_DATA, False)
        ' RelayCount's default "136" becomes the StrValue that init_cbo reads through
        ' get_data_array_index("RelayCount") and converts with CType to Integer, so a default that
        ' is not a whole number would make that conversion throw. Being a scalar call, its single
        ' data entry keeps the plain name with no ":n" suffix.
        fill_record(LocalIndex, "RelayCount", 94, 0, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "136", 0, 8, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "", "", PG.AllModels, _
            PRT_SRC.ACT_DATA, False)
        ' MeterModelRes, the first call, lands in template slot 0 and data slot 0. place_all's
        ' first loop starts at data slot 1, so that entry is never placed by it.
        fill_record(LocalIndex, "MeterOption", 95, 0, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "1", 0, 8, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "", "", PG.AllModels, _
            PRT_SRC.ACT_DATA, False)
        ' ProcLevelMode, TotalMode and CalScaleMode use PG.PD_NONE where their neighbours use
        ' PG.AllModels. place_all places an entry only when PrintGroup And MeterTypeMask is
        ' nonzero, so whether these reach the screen depends on how PD_NONE's bits meet the
        ' current mask.
        fill_record(LocalIndex, "ProcLevelMode", 90, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 8, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "", "", PG.PD_NONE, _
            PRT_SRC.ACT_DATA, False)
        ' Every record so far has ArraySize 0, so LocalIndex and DataArrayIndex rise together
        ' here. After IntFmwrRev_1 both equal 7, and they first part at PV DispDP.
        fill_record(LocalIndex, "TotalMode", 91, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 0, 8, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "", "", PG.PD_NONE, _
            PRT_SRC.ACT_DATA, False)
        ' All six model and option records share RM.RM_40, a 0 to 8 range and txtDummyCatch as
        ' DispObj. They differ only in address, read/write mode, print group and default.
        fill_record(LocalIndex, "CalScaleMode", 92, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 0, 8, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "", "", PG.PD_NONE, _
            PRT_SRC.ACT_DATA, False)

        ' Address 9918 is registered a second time near the end as IntFmwrRev. This copy sits
        ' inside the frame block and the other inside the read-only version block.
        fill_record(LocalIndex, "IntFmwrRev_1", 9918, 0, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "2000", 0, 0, 0, RM.RM_40, "", "Firmware Revision", "", PG.AllModels, _
            PRT_SRC.ACT_DATA, False)


        ' These array registers pack end to end, so each address plus its count gives the next
        ' address. 7265 + 16 = 7281 (Math DispDP), + 4 = 7285, + 16 = 7301, + 4 = 7305, + 16 =
        ' 7321, + 16 = 7337 (Slave PV). Changing a count here means moving every later address in
        ' the chain.
        fill_record(LocalIndex, "PV DispDP", 7265, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "3", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Set display decimal point for PV", _
            "PV Display Decimal Point", " decimal places", PG.AllModels, PRT_SRC.ACT_DATA, False)


        ' Math DispDP's 4 entries follow PV DispDP's 16 in ActiveData2, and place_all relies on
        ' that when it reads them as index + 0 to index + 3 for cboDispDP 16 to 19. Counted from
        ' the top of this routine, PV DispDP took the data counter from 7 to 23 while LocalIndex
        ' went from 7 to 8. This call takes them to 27 and 9.
        fill_record(LocalIndex, "Math DispDP", 7281, 4, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "3", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Set display decimal point for Math", _
            "Math Display Decimal Point", " decimal places", PG.AllModels, PRT_SRC.ACT_DATA, False)


        ' The FloatDP pair mirrors the DispDP pair: 16 PV entries and 4 Math entries, each
        ' defaulting to "3", at 7285 and 7301. Each PV and Math report section lists it right
        ' after the matching DispDP name.
        fill_record(LocalIndex, "PV FloatDP", 7285, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "3", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Set float decimal point for PV", _
            "PV Float Decimal Point", " decimal places", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' Math FloatDP ends at 7304, and the chain resumes with MainDisplay List at 7305. The
        ' DisplayIntensity, MainDisplay and SmallDisplay calls between them use addresses 117 to
        ' 125, outside the 7xxx chain.
        fill_record(LocalIndex, "Math FloatDP", 7301, 4, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "3", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Set float decimal point for Math", _
            "Math Float Decimal Point", " decimal places", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' DisplayIntensity passes cboDisplayIntensity as DispObj and PRT_SRC.SCREEN_TEXT as print
        ' source, where the model and option records pass txtDummyCatch and PRT_SRC.ACT_DATA.
        fill_record(LocalIndex, "DisplayIntensity", 125, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.cboDisplayIntensity, "6", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Set Display intensity level from 1 to 8", _
            "Display Intensity", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' MainDisplay is a single register linked to cboMainDisplay. The 16-entry "MainDisplay
        ' List" at 7305 is a separate array, and the report lists both.
        fill_record(LocalIndex, "MainDisplay", 117, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.cboMainDisplay, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Assign the Main Display Parameter ", _
            "Main Display", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)


        ' Unlike the single MainDisplay record, the list passes txtDummyCatch and
        ' PRT_SRC.ACT_ARRAY. fill_record gives each of its 16 data entries the names "MainDisplay
        ' List:0" to "MainDisplay List:15", all with the default "0".
        fill_record(LocalIndex, "MainDisplay List", 7305, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Assign the Main Display Parameter ", _
            "Main Display List", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)


        ' SmallDisplay is linked to cboSmallDisplay. init_cbo fills that box with the same items
        ' as cboMainDisplay, plus three more at the end: "Tag", "Tag / Unit" and "Off".
        fill_record(LocalIndex, "SmallDisplay", 118, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.cboSmallDisplay, "13", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Assign the Small Display Parameter ", _
            "Small Display", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        ' SmallDisplay List's 16 registers run from 7321 to 7336, so the single Slave PV at 7337
        ' in the monitor block continues the same address chain.
        fill_record(LocalIndex, "SmallDisplay List", 7321, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "13", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Assign the Small Display Parameter ", _
            "Small Display List", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)


        ' FilterValue, BypassValue and CutoffValue take 4 registers each: 7121 + 4 = 7125, + 4 =
        ' 7129. The Math Min array in the monitor block ends at 7120, directly before this.
        fill_record(LocalIndex, "FilterValue", 7121, 4, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "70", 0.0, 199, 0, RM.RM_40, "Set noise filter value", _
            "Filter Value", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' BypassValue is UINT32, yet its four values take only the four addresses 7125 to 7128,
        ' one each, since CutoffValue starts at 7129. It passes the plain number 1 for DPPlaces,
        ' which fill_record stores unchanged.
        fill_record(LocalIndex, "BypassValue", 7125, 4, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "2", 1, 999, 1, RM.RM_40, "Set filter bypass value", _
            "Bypass Value", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' CutoffValue holds four FLT32 values, and the next address in the chain, Function at
        ' 7137, is 8 past 7129. This matches the two-addresses-per-float layout of the other FLT32
        ' arrays.
        fill_record(LocalIndex, "CutoffValue", 7129, 4, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 999999, DP_PLACES.DPP_RATE, RM.RM_40, "Set cutoff value", _
            "Cutoff Value", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Xmit Delay is the first record linked to a SerialSupport control. The serial registers
        ' 132 to 136 are spread across this routine: Xmit Delay (134) and Char TO (136) are here,
        ' while Meter ID (132), Baud Rate (133) and Parity (135) come near the end. Call order
        ' therefore does not follow address order.
        fill_record(LocalIndex, "Xmit Delay", 134, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , SerialSupport.txtXmitDelay, "0", 0, 4999, 0, RM.RM_40, "Set serial transmit delay", _
            "Transmit Delay", "", PG.BYPASS, PRT_SRC.SCREEN_TEXT, False)

        ' Char TO is SINT16 while Xmit Delay is UINT16. Both feed SerialSupport text boxes, with
        ' maxima of 254 and 4999.
        fill_record(LocalIndex, "Char TO", 136, 0, DATA_TYPES.SINT16, READ_WRITE.RW _
           , SerialSupport.txtCharTO, "0", 0, 254, 0, RM.RM_40, "Set inter-character timeout", _
           "Byte-to-Byte Timeout", "", PG.BYPASS, PRT_SRC.SCREEN_TEXT, False)

        ' Function's 16 registers run from 7137 to 7152. ScaleCount's two registers continue the
        ' chain at 7153, although that record is registered much later in the call order.
        fill_record(LocalIndex, "Function", 7137, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select function type (e.g. Linear)", _
            "Function", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)


        ' Math LINSQR starts at 7339, right after the two addresses of Slave PV's single FLT32 at
        ' 7337. Each Math report section prints it just before the scale entry.
        fill_record(LocalIndex, "Math LINSQR", 7339, 4, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select function type (e.g. Linear)", _
            "Math LinSqr Function", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)


        ' Exponent is UINT32, with default "10001" and limits 10001 to 29999. Its 16 values take
        ' one address each, 7169 to 7184, so the FLT32 Diameter starts at 7185.
        fill_record(LocalIndex, "Exponent", 7169, 16, DATA_TYPES.UINT32, READ_WRITE.RW _
           , MVStartup.txtDummyCatch, "10001", 10001, 29999, 4, RM.RM_40, "Enter your Exponent", _
           "  Exponent", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' FLT32 arrays take two registers per element. The 16 floats here run from 7185 to 7216,
        ' so Length starts at 7217, and 7217 + 32 = 7249 (Inch cm). Inch cm's 16 words end at
        ' 7264, just before PV DispDP at 7265. Exponent joins the chain too: 7169 + 16 = 7185.
        fill_record(LocalIndex, "Diameter", 7185, 16, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "48.000", 0, 999999, DP_PLACES.DPP_DIAM_LEN, RM.RM_40, "Enter your RHT function Diameter", _
            "  Diameter", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Diameter's "48.000" and Length's "120.0" are stored as given in StrValue for each of the
        ' 16 entries. fill_record copies DefValue as text and does not parse it.
        fill_record(LocalIndex, "Length", 7217, 16, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "120.0", 0.0, 999999, DP_PLACES.DPP_DIAM_LEN, RM.RM_40, "Enter your RHT function Length", _
            "  Length", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Inch cm goes back to UINT16, so its 16 entries take one address each, from 7249 to 7264.
        fill_record(LocalIndex, "Inch cm", 7249, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Selecty inch or cm mode", _
            "  Inch / cm", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Address 7671 appears twice, each time with count 8. This entry is write-only, and the
        ' read-only "Relay Multi Source" entry closes the frame block.
        fill_record(LocalIndex, "Multi Source Write", 7671, 8, DATA_TYPES.UINT16, READ_WRITE.WO _
            , MVStartup.txtDummyCatch, "0.0", 0, 65535, DP_PLACES.DPP_NONE, RM.RM_40, "Select multiple relay sources", _
            "Relay Multi Source ", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Each relay occupies 9 consecutive addresses: Mode at n, SetP at n+1 and ResetP at n+3
        ' (two registers each as FLT32), OnDelay at n+5, OffDelay at n+6, and Sample at n+7 and
        ' n+8. Relay 1 starts at 301, so relay k starts at 301 + 9 × (k − 1), which gives 364 for
        ' relay 8.
        fill_record(LocalIndex, "Array R1 Mode", 301, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select Relay ", _
            "Relay 1 Mode", "", PG.AllModels, PRT_SRC.ACT_DATA, True)
        ' SetP and ResetP pass "get" as UnitsLabel, where other records pass a literal unit such
        ' as " Sec" or " mA". fill_record copies it to .UnitsLabel unchanged.
        fill_record(LocalIndex, "Array R1 SetP", 302, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "100.0", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 1 Setpoint", _
            "Relay 1 Set Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        ' Relays 3 to 8 default their reset point 0.5 below the set point, from 3.000/2.500 up to
        ' 8.000/7.500. Relays 1 and 2 default to a reset of 0.0.
        fill_record(LocalIndex, "Array R1 ResetP", 304, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.0", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 1 Resetpoint", _
            "Relay 1 Reset Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' OnDelay and OffDelay are single UINT16 registers at n+5 and n+6. Each has a 0 to 9999
        ' range, the literal 1 for DPPlaces and " Sec" as its units label.
        fill_record(LocalIndex, "Array R1 OnDelay", 306, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 1 On Delay", _
            "Relay 1 On Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R1 OffDelay", 307, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 1 Off Delay", _
            "Relay 1 Off Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' Sample is the last FLT32 of the relay block, at n+7 and n+8. The next relay's Mode
        ' therefore starts at n+9, here 308 + 2 = 310.
        fill_record(LocalIndex, "Array R1 Sample", 308, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.2", 0, 59999, 1, RM.RM_40, "Enter Relay 1 Sample Time", _
            "Relay 1 Sample", "", PG.AllModels, PRT_SRC.ACT_DATA, False)


        ' Relay 2 starts at 301 + 9 = 310. The Mode records of relays 1 and 2 default to "1" and
        ' those of relays 3 to 8 to "0". Every Mode record sets AddCRLF to True, while the other
        ' five records of each relay set it to False.
        fill_record(LocalIndex, "Array R2 Mode", 310, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select Relay 2 Assignment", _
            "Relay 2 Mode", "", PG.AllModels, PRT_SRC.ACT_DATA, True)


        ' Relay 2's set point at 311 is the same address the read-only "Relay 2 SP" record uses in
        ' the monitor block. The two records differ in name, ReadWrite setting and default.
        fill_record(LocalIndex, "Array R2 SetP", 311, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "200.0", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 2 Setpoint", _
            "Relay 2 Set Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R2 ResetP", 313, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.0", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 2 Resetpoint", _
            "Relay 2 Reset Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' On Delay at 315 and Off Delay at 316 are n+5 and n+6 for n = 310.
        fill_record(LocalIndex, "Array R2 OnDelay", 315, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 2 On Delay", _
            "Relay 2 On Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R2 OffDelay", 316, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 2 Off Delay", _
            "Relay 2 Off Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' Relay 2's Sample covers 317 and 318, and relay 3 picks up at 319.
        fill_record(LocalIndex, "Array R2 Sample", 317, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.2", 0, 59999, 1, RM.RM_40, "Enter Relay 2 Sample Time", _
            "Relay 2 Sample", "", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' Relay 3 starts at 301 + 9 × 2 = 319. Its SetP at 320 and ResetP at 322 each take two
        ' addresses.
        fill_record(LocalIndex, "Array R3 Mode", 319, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select Relay 3 Assignment", _
            "Relay 3 Mode", "", PG.AllModels, PRT_SRC.ACT_DATA, True)


        fill_record(LocalIndex, "Array R3 SetP", 320, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "3.000", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 3 Setpoint", _
            "Relay 3 Set Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R3 ResetP", 322, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "2.500", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 3 Resetpoint", _
            "Relay 3 Reset Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' For relay 3, n = 319, so OnDelay sits at 324 and OffDelay at 325.
        fill_record(LocalIndex, "Array R3 OnDelay", 324, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 3 On Delay", _
            "Relay 3 On Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R3 OffDelay", 325, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 3 Off Delay", _
            "Relay 3 Off Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R3 Sample", 326, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.2", 0, 59999, 1, RM.RM_40, "Enter Relay 3 Sample Time", _
            "Relay 3 Sample", "", PG.AllModels, PRT_SRC.ACT_DATA, False)


        ' Relay 4 starts at 301 + 9 × 3 = 328. Its SetP address 329 reappears in the monitor block
        ' as "Relay 4 SP".
        fill_record(LocalIndex, "Array R4 Mode", 328, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select Relay 4 Assignment", _
            "Relay 4 Mode", "", PG.AllModels, PRT_SRC.ACT_DATA, True)


        fill_record(LocalIndex, "Array R4 SetP", 329, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "4.000", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 4 Setpoint", _
            "Relay 4 Set Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R4 ResetP", 331, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "3.500", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 4 Resetpoint", _
            "Relay 4 Reset Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R4 OnDelay", 333, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 4 On Delay", _
            "Relay 4 On Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R4 OffDelay", 334, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 4 Off Delay", _
            "Relay 4 Off Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R4 Sample", 335, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.2", 0, 59999, 1, RM.RM_40, "Enter Relay 4 Sample Time", _
            "Relay 4 Sample", "", PG.AllModels, PRT_SRC.ACT_DATA, False)


        ' Relays 5 to 8 are registered here whatever the relay count. fix_dependencies only
        ' removes the RelayTab5_8 page when RelayCount is not 8 and adds it back when it is 8, and
        ' init_cbo adds the "Relay 5 SP" to "Relay 8 SP" display items only when RelayCount is
        ' above 4.
        fill_record(LocalIndex, "Array R5 Mode", 337, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select Relay 5 Assignment", _
            "Relay 5 Mode", "", PG.AllModels, PRT_SRC.ACT_DATA, True)


        fill_record(LocalIndex, "Array R5 SetP", 338, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "5.000", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 5 Setpoint", _
            "Relay 5 Set Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R5 ResetP", 340, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "4.500", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 5 Resetpoint", _
            "Relay 5 Reset Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R5 OnDelay", 342, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 5 On Delay", _
            "Relay 5 On Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R5 OffDelay", 343, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 5 Off Delay", _
            "Relay 5 Off Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R5 Sample", 344, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.2", 0, 59999, 1, RM.RM_40, "Enter Relay 5 Sample Time", _
            "Relay 5 Sample", "", PG.AllModels, PRT_SRC.ACT_DATA, False)


        ' Relay 6 starts at 301 + 9 × 5 = 346. SetP takes 347 and 348, ResetP 349 and 350, the
        ' delays 351 and 352, and Sample 353 and 354.
        fill_record(LocalIndex, "Array R6 Mode", 346, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select Relay 6 Assignment", _
            "Relay 6 Mode", "", PG.AllModels, PRT_SRC.ACT_DATA, True)


        fill_record(LocalIndex, "Array R6 SetP", 347, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "6.000", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 6 Setpoint", _
            "Relay 6 Set Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R6 ResetP", 349, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "5.500", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 6 Resetpoint", _
            "Relay 6 Reset Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R6 OnDelay", 351, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 6 On Delay", _
            "Relay 6 On Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R6 OffDelay", 352, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 6 Off Delay", _
            "Relay 6 Off Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R6 Sample", 353, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.2", 0, 59999, 1, RM.RM_40, "Enter Relay 6 Sample Time", _
            "Relay 6 Sample", "", PG.AllModels, PRT_SRC.ACT_DATA, False)


        ' Relay 7 starts at 301 + 9 × 6 = 355, and its Sample ends at 363, just before relay 8's
        ' Mode at 364.
        fill_record(LocalIndex, "Array R7 Mode", 355, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select Relay 7 Assignment", _
            "Relay 7 Mode", "", PG.AllModels, PRT_SRC.ACT_DATA, True)


        fill_record(LocalIndex, "Array R7 SetP", 356, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "7.000", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 7 Setpoint", _
            "Relay 7 Set Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R7 ResetP", 358, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "6.500", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 7 Resetpoint", _
            "Relay 7 Reset Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R7 OnDelay", 360, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 7 On Delay", _
            "Relay 7 On Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R7 OffDelay", 361, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 7 Off Delay", _
            "Relay 7 Off Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R7 Sample", 362, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.2", 0, 59999, 1, RM.RM_40, "Enter Relay 7 Sample Time", _
            "Relay 7 Sample", "", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R8 Mode", 364, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select Relay 8 Assignment", _
            "Relay 8 Mode", "", PG.AllModels, PRT_SRC.ACT_DATA, True)


        fill_record(LocalIndex, "Array R8 SetP", 365, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "8.000", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 8 Setpoint", _
            "Relay 8 Set Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R8 ResetP", 367, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "7.500", -99999.0F, 999999.0F, DP_PLACES.DPP_RELAY, RM.RM_40, "Set Relay 8 Resetpoint", _
            "Relay 8 Reset Point", "get", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array R8 OnDelay", 369, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 8 On Delay", _
            "Relay 8 On Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)


        fill_record(LocalIndex, "Array R8 OffDelay", 370, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 9999, 1, RM.RM_40, "Enter Relay 8 Off Delay", _
            "Relay 8 Off Delay", " Sec", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' Relay 8's Sample ends at 372. This is the last relay record in the frame block, and with
        ' the sixth Sample call the 8 relays have added 48 template slots and 48 data slots.
        fill_record(LocalIndex, "Array R8 Sample", 371, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0.2", 0, 59999, 1, RM.RM_40, "Enter Relay 8 Sample Time", _
            "Relay 8 Sample", "", PG.AllModels, PRT_SRC.ACT_DATA, False)

        fill_record(LocalIndex, "Array F", 201, 4, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "12", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "Function Keys", "", PG.AllModels, PRT_SRC.ACT_ARRAY, True)

        ' Array I's 8 entries run from 205 to 212, so Array O starts at 205 + 8 = 213.
        fill_record(LocalIndex, "Array I", 205, 8, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "Digital Inputs", "", PG.AllModels, PRT_SRC.ACT_ARRAY, True)

        fill_record(LocalIndex, "Array O", 213, 8, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "11", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "Digital Outputs", "", PG.AllModels, PRT_SRC.ACT_ARRAY, True)

        ' Units and tags pack the same way: 7701 + 96 = 7797 (Math Units), + 24 = 7821 (PV Tags),
        ' + 96 = 7917 (Math Tags). The PV and Math counts keep the same 4 to 1 ratio as the 16 and
        ' 4 used for the decimal point arrays.
        fill_record(LocalIndex, "PV Units", 7701, 96, DATA_TYPES.HEX16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "m", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Enter PV units", _
            "PV Units", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' 24 Math Units entries over 4 Math channels is 6 per channel, the same per-channel count
        ' as 96 PV Units over 16 PVs. Every entry starts with the default "m".
        fill_record(LocalIndex, "Math Units", 7797, 24, DATA_TYPES.HEX16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "m", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Enter Math units", _
            "Math Units", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' PV Tags sets AddCRLF to True while PV Units sets it to False. In each PV report section,
        ' Tags is listed before Units, the reverse of the order they are registered here.
        fill_record(LocalIndex, "PV Tags", 7821, 96, DATA_TYPES.HEX16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "m", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Enter PV tags", _
            "PV Tag", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)

        ' Math Tags' 24 registers end at 7917 + 24 − 1 = 7940.
        fill_record(LocalIndex, "Math Tags", 7917, 24, DATA_TYPES.HEX16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "m", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Enter Math tags", _
            "Math Tag", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)


        ' ScaleCount has two data entries, "ScaleCount:0" and "ScaleCount:1", at 7153 and 7154,
        ' and each defaults to "2".
        fill_record(LocalIndex, "ScaleCount", 7153, 2, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "2", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Set Scale Points between 2 and 32 points", _
            "Scale Count", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)


        ' Rounding at 221 follows Array O's last register at 220. It is linked to cboRounding,
        ' with limits 0 to 6.
        fill_record(LocalIndex, "Rounding", 221, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.cboRounding, "0", 0, 6, DP_PLACES.DPP_NONE, RM.RM_40, "Select Rounding", _
            "Rounding", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)


        ' cboAoutSource is one of the three boxes init_cbo refills with 24 source names, or 28
        ' with the extra relays. It restores the saved SelectedIndex when that still fits, and
        ' AOutSrcXlate holds the value for each item position.
        fill_record(LocalIndex, "AoutSource", 402, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.cboAoutSource, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select the basis for your Analog output", _
            "Analog Out Source", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' The mA settings are whole numbers in thousandths of a milliamp, as the output tooltips
        ' show: a stored 4000 reads as 4.000 mA. So the 1000 to 23000 limits are 1.000 to 23.000
        ' mA, and the 21000 default here is 21.000 mA.
        fill_record(LocalIndex, "AoutORange", 403, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtAoutORange, "21000", 1000, 23000, 3, RM.RM_40, "Program mA Output for display overrange", _
            "Analog Out Over Range", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Over range, under range, break, max and min sit at 403 to 407, one UINT32 per address.
        ' All share the 1000 to 23000 limits, and each default (21000, 3000, 3000, 23000, 3000)
        ' lies within them.
        fill_record(LocalIndex, "AoutURange", 404, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtAoutURange, "3000", 1000, 23000, 3, RM.RM_40, "Program mA Output for display underrange", _
            "Analog Out Under Range", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "AoutBreak", 405, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtAoutBreak, "3000", 1000, 23000, 3, RM.RM_40, "Program mA Output for break", _
            "Analog Out Break", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "AoutMax", 406, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtAoutMax, "23000", 1000, 23000, 3, RM.RM_40, "Program maximum mA output allowed", _
            "Analog Out Maximum", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' AoutMin's default of 3000 equals the under-range and break defaults. In thousandths of a
        ' milliamp that is 3.000 mA, against AoutMax's 23.000 mA.
        fill_record(LocalIndex, "AoutMin", 407, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtAoutMin, "3000", 1000, 23000, 3, RM.RM_40, "Program minimum mA output allowed", _
            "Analog Out Minimum", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)


        ' The display values are FLT32 and take two addresses each (408, then 410), so the first
        ' UINT32 output lands at 412. The two outputs at 412 and 413 are only one address apart.
        fill_record(LocalIndex, "AoutDisplay_1", 408, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVConfig.txtAoutDisp_1, "4.000", -99999.0F, 999999.0F, DP_PLACES.DPP_AOUT_DISP, RM.RM_40, "Program Display 1 Value" & vbCrLf & _
            "Use comma as separator for feet & inch values.", "Analog Out Scale Display 1", "get", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)


        ' Display 2's "20.000" pairs with Output 2's "20000" as the upper scaling point, just as
        ' "4.000" and "4000" form point 1. The 20000 reads as 20.000 mA on the thousandths scale.
        fill_record(LocalIndex, "AoutDisplay_2", 410, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVConfig.txtAoutDisp_2, "20.000", -99999.0F, 999999.0F, DP_PLACES.DPP_AOUT_DISP, RM.RM_40, "Program Display 2 Value" & vbCrLf & _
            "Use comma as separator for feet & inch values.", "Analog Out Scale Display 2", "get", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "AoutOutput_1", 412, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtAoutOutput_1, "4000", 1000, 23000, DP_PLACES.DPP_AOUT_OUTPUT, RM.RM_40, "Program Output 1 Value (e.g. 4.000 mA)", _
            "Analog Out Scale Output 1", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' AoutOutput_2 is the last channel 1 scale record. Channel 2's records start at 422, not
        ' at 414.
        fill_record(LocalIndex, "AoutOutput_2", 413, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtAoutOutput_2, "20000", 1000, 23000, DP_PLACES.DPP_AOUT_OUTPUT, RM.RM_40, "Program Output 2 Value (e.g. 20.000 mA)", _
            "Analog Out Scale Output 2", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' The channel 2 and 3 sources interleave at 422 and 423, and their break values at 424 and
        ' 425. Their scale pairs follow in separate runs: 426 to 431 for channel 2 and 432 to 437
        ' for channel 3.
        fill_record(LocalIndex, "CH2 AoutSource", 422, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.cboCH2AoutSource, "0", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select the Channel 2 basis for your Analog output", _
            "Analog Out Source", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' CH2 AoutBreak (424) is registered before CH3 AoutSource (423). Template and data order
        ' here follow the call order, not the register order, and only the Start/End snapshots
        ' depend on call position.
        fill_record(LocalIndex, "CH2 AoutBreak", 424, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtCH2AoutBreak, "3000", 1000, 23000, 3, RM.RM_40, "Program mA Output for Channel 2 break", _
            "Analog Out Break", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "CH3 AoutSource", 423, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.cboCH3AoutSource, "0", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Select the Channel 3 basis for your Analog output", _
            "Analog Out Source", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' The three break records (405, 424 and 425) share the 3000 default and the 1000 to 23000
        ' limits.
        fill_record(LocalIndex, "CH3 AoutBreak", 425, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtCH3AoutBreak, "3000", 1000, 23000, 3, RM.RM_40, "Program mA Output for Channel 3 break", _
            "Analog Out Break", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Channel 2's scale run at 426 to 431 has channel 1's layout from 408 to 413: two FLT32
        ' display points two addresses apart, then two UINT32 outputs one address apart.
        fill_record(LocalIndex, "CH2 AoutDisplay_1", 426, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVConfig.txtCH2AoutDisp_1, "4.000", -99999.0F, 999999.0F, DP_PLACES.DPP_AOUT_DISP, RM.RM_40, "Program Channel 2 Display 1 Value" & vbCrLf & _
             "Use comma as separator for feet & inch values.", "Analog Out Scale Display 1", "get", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)


        fill_record(LocalIndex, "CH2 AoutDisplay_2", 428, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
           , MVConfig.txtCH2AoutDisp_2, "20.000", -99999.0F, 999999.0F, DP_PLACES.DPP_AOUT_DISP, RM.RM_40, "Program Channel 2 Display 2 Value" & vbCrLf & _
           "Use comma as separator for feet & inch values.", "Analog Out Scale Display 2", "get", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "CH2 AoutOutput_1", 430, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtCH2AoutOutput_1, "4000", 1000, 23000, DP_PLACES.DPP_AOUT_OUTPUT, RM.RM_40, "Program Channel 2 Output 1 Value (e.g. 4.000 mA)", _
            "Analog Out Scale Output 1", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' CH2 AoutOutput_2 at 431 ends channel 2's run. Channel 3's run follows directly at 432.
        fill_record(LocalIndex, "CH2 AoutOutput_2", 431, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtCH2AoutOutput_2, "20000", 1000, 23000, DP_PLACES.DPP_AOUT_OUTPUT, RM.RM_40, "Program Channel 2 Output 2 Value (e.g. 20.000 mA)", _
            "Analog Out Scale Output 2", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        '=============================================================================================================================================
        fill_record(LocalIndex, "CH3 AoutDisplay_1", 432, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVConfig.txtCH3AoutDisp_1, "4.000", -99999.0F, 999999.0F, DP_PLACES.DPP_AOUT_DISP, RM.RM_40, "Program Channel 3 Display 1 Value" & vbCrLf & _
             "Use comma as separator for feet & inch values.", "Analog Out Scale Display 1", "get", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Channel 3 repeats channel 2's layout six addresses higher: 432 and 434 for display, 436
        ' and 437 for output.
        fill_record(LocalIndex, "CH3 AoutDisplay_2", 434, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
           , MVConfig.txtCH3AoutDisp_2, "20.000", -99999.0F, 999999.0F, DP_PLACES.DPP_AOUT_DISP, RM.RM_40, "Program Channel 3 Display 2 Value" & vbCrLf & _
           "Use comma as separator for feet & inch values.", "Analog Out Scale Display 2", "get", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "CH3 AoutOutput_1", 436, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtCH3AoutOutput_1, "4000", 1000, 23000, DP_PLACES.DPP_AOUT_OUTPUT, RM.RM_40, "Program Channel 3 Output 1 Value (e.g. 4.000 mA)", _
            "Analog Out Scale Output 1", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' This is the last analog output record in the frame block. The report lists the CH3
        ' records in slots 428 to 433, with source and break after the four scale points.
        fill_record(LocalIndex, "CH3 AoutOutput_2", 437, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtCH3AoutOutput_2, "20000", 1000, 23000, DP_PLACES.DPP_AOUT_OUTPUT, RM.RM_40, "Program Channel 3 Output 2 Value (e.g. 20.000 mA)", _
            "Analog Out Scale Output 2", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        '=========================================================================================================================================================

        fill_record(LocalIndex, "PV Enable", 7381, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 0.0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "Enable PVs", _
            "PV Enable / Disable", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' The per-PV settings step by 16 registers: 7381 + 16 = 7397, + 16 = 7413, + 16 = 7429.
        fill_record(LocalIndex, "Slave Meter ID", 7397, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 1, 259, DP_PLACES.DPP_NONE, RM.RM_40, "Select slave meter ID", _
            "Slave Meter ID", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Modbus FunCode defaults to "3" with limits 1 to 65. Like Slave Meter ID before it, it
        ' has 16 entries, matching the 16 KEY_PV report sections.
        fill_record(LocalIndex, "Modbus FunCode", 7413, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "3", 1, 65, DP_PLACES.DPP_NONE, RM.RM_40, "Select Modbus function code", _
            "Modbus Function Code", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Modbus Reg 5_6 Digits is registered before Modbus Slave Reg although its address, 7461,
        ' is higher. 7429 + 16 = 7445 and 7445 + 16 = 7461 place it two steps after Slave Reg in
        ' the address chain.
        fill_record(LocalIndex, "Modbus Reg 5_6 Digits", 7461, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "Select Modbus register 5 or 6 digit display", _
            "Modbus Register Display 5 or 6 Digits", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)


        ' Modbus Slave Reg starts at 7429, 16 past Modbus FunCode at 7413, and is the only UINT8
        ' record in this table.
        fill_record(LocalIndex, "Modbus Slave Reg", 7429, 16, DATA_TYPES.UINT8, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 1, 65535, 0, RM.RM_40, "Select Modbus register", _
            "Modbus Register", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Scan Data Type follows at 7461 + 16 = 7477, with limits 0 to 2 and default "2".
        fill_record(LocalIndex, "Scan Data Type", 7477, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "2", 0, 2, DP_PLACES.DPP_NONE, RM.RM_40, "Select scan data type", _
            "Scan Data Type", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' BinBCD and Signed both take 0 or 1, with default "0", in 16 entries each, at 7493 and
        ' 7509.
        fill_record(LocalIndex, "Scan Data BinBCD", 7493, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "Select scan data binary or BCD", _
            "Scan Data Bianary or BCD", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "Scan Data Signed", 7509, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "Select scan data signed or unsigned", _
            "Scan Data Signed or Unsigned", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' The scan settings continue in 16-register steps: 7477, 7493, 7509, 7525, 7541, then 7557
        ' for the Math format.
        fill_record(LocalIndex, "Scan Data Byte Order", 7525, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 4, DP_PLACES.DPP_NONE, RM.RM_40, "Select scan data byte order", _
            "Scan Data ByteOrder", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' PV Display Format's limits of 0 to 2 cover the three choices its tooltip names. It has
        ' 16 entries and the Math one 4, the same PV/Math split as the decimal point arrays.
        fill_record(LocalIndex, "PV Display Format", 7541, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 0, 2, DP_PLACES.DPP_NONE, RM.RM_40, "Select PV display Decimal, 1/8th, or 1/16th", _
            "PV Display Format", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "Math Display Format", 7557, 4, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "1", 0, 2, DP_PLACES.DPP_NONE, RM.RM_40, "Select Math display Decimal, 1/8th, or 1/16th", _
            "Math Display Format", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Meter Mode through Alarm StopGo are single registers at 7561 to 7566. They sit directly
        ' after Math Display Format's 4 registers (7557 to 7560).
        fill_record(LocalIndex, "Meter Mode", 7561, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.cboMeterMode, "0", 0, 2, DP_PLACES.DPP_NONE, RM.RM_40, "Select meter mode", _
            "Meter Mode", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)

        ' Poll Time and Resp Time both pass the literal 1 for DPPlaces, with maxima 4999 and 5000.
        ' Resp Time's "5000" default equals its Max.
        fill_record(LocalIndex, "Modbus Poll Time", 7562, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.txtMBSPollTime, "", 0.0, 4999, 1, RM.RM_40, "Select Modbus poll time out", _
            "Modbus Poll Time", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        fill_record(LocalIndex, "Modbus Resp Time", 7563, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.txtMBSResponseTime, "5000", 0.0, 5000, 1, RM.RM_40, "Select Modbus response time out", _
            "Modbus Response Time", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        ' Scan AutoMan is linked to radAutoScan, and Alarm StopGo to radGoAlarm. Both take 0 or 1
        ' with default "0".
        fill_record(LocalIndex, "Scan AutoMan", 7564, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.radAutoScan, "0", 0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "Select scan auto or manual", _
            "Scan Auto / Manual", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Display Rate is linked to txtDisplayRate and, like the poll and response times, passes
        ' the literal 1 for DPPlaces.
        fill_record(LocalIndex, "Display Rate", 7565, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVConfig.txtDisplayRate, "5000", 1.0, 99.9, 1, RM.RM_40, "Select scan display rate", _
            "Display Rate", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Alarm StopGo at 7566 closes the six single registers from 7561, and the next address,
        ' 7567, begins Math 1 Function's four registers.
        fill_record(LocalIndex, "Alarm StopGo", 7566, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
           , MVConfig.radGoAlarm, "0", 0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "Select alarm stop or go", _
           "Alarm Stop / Go", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' 7567 + 4 = 7571, + 4 = 7575 (Math 1 Source). Math 2 Source follows at 7639, and 7639 +
        ' 16 = 7655 (Adder). Adder and Factor are FLT32 arrays of 4 and take 8 registers each:
        ' 7655 + 8 = 7663, + 8 = 7671.
        fill_record(LocalIndex, "Math 1 Function", 7567, 4, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 12, DP_PLACES.DPP_NONE, RM.RM_40, "Select math 1 function", _
            "Math 1 Function ", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        ' Math 2 Function allows 0 to 5, where Math 1 Function allows 0 to 12. Each has 4 entries,
        ' one per KEY_MATH report section.
        fill_record(LocalIndex, "Math 2 Function", 7571, 4, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 5, DP_PLACES.DPP_NONE, RM.RM_40, "Select math 2 function", _
            "Math 2 Function ", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Math 1 Source's 64 entries equal 4 × 16, the shape of the chkMathF1AllPVs grid that
        ' place_all clears. Its empty PrintLabel is copied as is, like Math 2 Source's.
        fill_record(LocalIndex, "Math 1 Source", 7575, 64, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 16, DP_PLACES.DPP_NONE, RM.RM_40, "Select math 1 source", _
            "", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Math 2 Source's 16 entries equal 4 × 4, the shape of the chkMathF2AllPVs grid that
        ' place_all clears.
        fill_record(LocalIndex, "Math 2 Source", 7639, 16, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 16, DP_PLACES.DPP_NONE, RM.RM_40, "Select math 2 source", _
            "", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Adder sets AddCRLF to True and Factor sets it to False. Both hold one FLT32 per Math
        ' channel and open every Math report section.
        fill_record(LocalIndex, "Adder", 7655, 4, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", -99999.0F, 999999.0F, 3, RM.RM_40, "Enter Constant Adder value", _
            "Constant Adder ", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, True)
        ' The 0.00001 lower limit keeps the factor above zero, while Adder may be negative down to
        ' -99999.
        fill_record(LocalIndex, "Factor", 7663, 4, DATA_TYPES.FLT32, READ_WRITE.RW _
           , MVStartup.txtDummyCatch, "1.000", 0.00001, 999999.0F, 3, RM.RM_40, "Enter Constant Factor value", _
           "Constant Factor ", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        ' This is the last record in the frame block, added just before the frame boundary is
        ' taken.
        fill_record(LocalIndex, "Relay Multi Source", 7671, 8, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0.0", 0, 65535, DP_PLACES.DPP_NONE, RM.RM_40, "Select multiple relay sources", _
            "Relay Multi Source ", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Everything added above this point forms the frame block. MaxFrameRegisters is read from
        ' LocalIndex here, so moving a record above or below this line adds it to that block or
        ' removes it. The scale records that follow are outside it.
        MaxFrameRegisters = LocalIndex

        ' MaxDataRegisters is the data-slot count at the same boundary, and ScaleDataRegisters
        ' below is measured from it. Keep both snapshots together with no record added between
        ' them.
        MaxDataRegisters = DataArrayIndex

        ' The scale arrays start 200 addresses apart (1401, 1601, 1801). PV3 Scale uses
        ' SCALE_2_SIZE as its count while PV1 and PV2 use SCALE_32_SIZE.
        fill_record(LocalIndex, "PV1 Scale", 1401, SCALE_32_SIZE, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "4.0", -99999.0F, 999999.0F, DP_PLACES.DPP_RATE, RM.RM_40, "", _
            "PV 1 Scale", "", PG.AllModels, PRT_SRC.ACT_ARRAY, True)
        ' PV2 Scale starts 200 addresses after PV1 Scale (1401 + 200 = 1601). Each of the two adds
        ' SCALE_32_SIZE = 64 data entries, named "PV1 Scale:0" to ":63" and "PV2 Scale:0" to
        ' ":63".
        fill_record(LocalIndex, "PV2 Scale", 1601, SCALE_32_SIZE, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "4.0", -99999.0F, 999999.0F, DP_PLACES.DPP_RATE, RM.RM_40, "", _
            "PV 2 Scale", "", PG.AllModels, PRT_SRC.ACT_ARRAY, True)
        ' SCALE_2_SIZE is 56, so PV3 Scale adds 56 entries, and 56 floats at two addresses each
        ' give 112. 1801 + 112 = 1913, where Math1 Scale starts.
        fill_record(LocalIndex, "PV3 Scale", 1801, SCALE_2_SIZE, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "4.0", -99999.0F, 999999.0F, DP_PLACES.DPP_RATE, RM.RM_40, "", _
            "PV x Scales", "", PG.AllModels, PRT_SRC.ACT_ARRAY, True)
        ' Math1 Scale's 16 floats take 32 addresses, and 1913 + 32 = 1945 is CalculateScale's
        ' address. The four scale records add 64 + 64 + 56 + 16 = 200 data entries, and
        ' place_all's first loop runs through MaxDataRegisters + 200 − 1, so CalculateScale falls
        ' just past it.
        fill_record(LocalIndex, "Math1 Scale", 1913, 16, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "4.0", -99999.0F, 999999.0F, DP_PLACES.DPP_RATE, RM.RM_40, "", _
            "Math x Scales", "", PG.AllModels, PRT_SRC.ACT_ARRAY, True)

        ' This counts only the data slots added by the four scale records after the frame
        ' boundary. CalculateScale is added after this snapshot and before StartDataI, so it is
        ' counted neither here nor in the monitor block.
        ScaleDataRegisters = DataArrayIndex - MaxDataRegisters

        '       **************************************************
        'Print only dataarrays below this mark
        '       **************************************************
        fill_record(LocalIndex, "CalculateScale", 1945, 0, DATA_TYPES.UINT16, READ_WRITE.WO _
       , MVStartup.txtDummyCatch, "1", 0.0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "", _
         "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)

        ' The monitor block starts here, after CalculateScale. RelayStatus is its first record and
        ' Math Break its last.
        StartDataI = DataArrayIndex

        ' RelayStatus at register 3 is a single read-only UINT16 with an empty default. It is the
        ' first data entry MonDataRegisters counts.
        fill_record(LocalIndex, "RelayStatus", 3, 0, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)

        '==============================================================
        fill_record(LocalIndex, "PV Rate", 7001, 16, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' The PV monitor arrays hold 16 floats and so sit 32 registers apart: 7001, 7033, 7065,
        ' then 7097. The Math ones hold 4 floats and sit 8 apart: 7097, 7105, 7113, ending at
        ' 7120.
        fill_record(LocalIndex, "PV Max", 7033, 16, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' PV Min at 7065 runs 32 registers to 7096, so Math Rate starts at 7097.
        fill_record(LocalIndex, "PV Min", 7065, 16, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "Math Rate", 7097, 4, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' Math Max covers 7105 to 7112. Each of the three Math monitor arrays holds 4 entries, one
        ' per Math channel.
        fill_record(LocalIndex, "Math Max", 7105, 4, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "Math Min", 7113, 4, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' Slave PV is a single FLT32, not an array. It comes after the six monitor arrays in call
        ' order although its address, 7337, sits in a different part of the chain.
        fill_record(LocalIndex, "Slave PV", 7337, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' These relay setpoint addresses (302, 311, up to 365) repeat the SetP addresses
        ' registered earlier. These read-only copies are placed inside the monitor block, so
        ' MonDataRegisters includes them.
        fill_record(LocalIndex, "Relay 1 SP", 302, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_RELAY, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' The names "Relay 1 SP" to "Relay 8 SP" match the display item text init_cbo adds to
        ' cboMainDisplay and cboSmallDisplay, where relays 5 to 8 appear only when RelayCount is
        ' above 4.
        fill_record(LocalIndex, "Relay 2 SP", 311, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_RELAY, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "Relay 3 SP", 320, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_RELAY, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "Relay 4 SP", 329, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_RELAY, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' Relay 5 SP at 338 is 301 + 9 × 4 + 1, the SetP slot of relay 5's block.
        fill_record(LocalIndex, "Relay 5 SP", 338, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_RELAY, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "Relay 6 SP", 347, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_RELAY, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "Relay 7 SP", 356, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
             , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_RELAY, RM.RM_40, "", _
             "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' Relay 8 SP at 365 is the last relay copy. Its 8 data slots, one per relay, sit between
        ' Slave PV and PV Break in the monitor block.
        fill_record(LocalIndex, "Relay 8 SP", 365, 0, DATA_TYPES.FLT32, READ_WRITE.RO _
             , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_RELAY, RM.RM_40, "", _
             "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' PV Break at 7679 starts just after Relay Multi Source's 8 registers (7671 + 8), and its
        ' 16 entries run to 7694.
        fill_record(LocalIndex, "PV Break", 7679, 16, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0.0", 0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "Select PV break action", _
            "PV Break ", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        ' Math Break, at 7695 = 7679 + 16, is the last monitor record. Counting data slots from
        ' RelayStatus gives 1 + 16 × 3 + 4 × 3 + 1 + 8 + 16 + 4 = 90, the value MonDataRegisters
        ' takes.
        fill_record(LocalIndex, "Math Break", 7695, 4, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "0.0", 0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "Select Math break action", _
            "Math Break ", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        '=========================================================================
        EndDataI = DataArrayIndex
        ' MonDataRegisters spans RelayStatus through Math Break. It is computed before StartDataI
        ' is reused for the read-only block, so that later reassignment does not change this
        ' count.
        MonDataRegisters = EndDataI - StartDataI
        ' *** Passwords *** 

        fill_record(LocalIndex, "PassWord1", 171, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Enter Password to continue write", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' The passwords are FLT32 values at 171, 173, 175, 177 and 179, two addresses apart.
        fill_record(LocalIndex, "PassWord2", 173, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Enter Password to continue write", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' PassWord1 to PassWord3 carry a tooltip, and PassWordTot and PassWordGTot do not. All
        ' five are read/write FLT32 records with a "0" default, printed as ACT_ARRAY.
        fill_record(LocalIndex, "PassWord3", 175, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Enter Password to continue write", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "PassWordTot", 177, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' PassWordGTot at 179 is the last password. None of the five falls in the monitor,
        ' read-only or frame counts, though each adds to TotalDataRegisters.
        fill_record(LocalIndex, "PassWordGTot", 179, 0, DATA_TYPES.FLT32, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)

        ' Meter States at 96 sits beside the model and option registers 90 to 95 by address.
        ' Because it is registered after the monitor block, it counts in neither MaxDataRegisters
        ' nor MonDataRegisters.
        fill_record(LocalIndex, "Meter States", 96, 0, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "1", 0, 8, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_DATA, False)

        ' 4/29/08 Ver15.1(Format 11513) Adding Baud rate to send to support serial Comm
        ' ***************************************************
        ' * Support Serial Com Val kept in SerialSupport   *
        ' ***************************************************
        fill_record(LocalIndex, "Meter ID", 132, 0, DATA_TYPES.SINT16, READ_WRITE.RW _
            , SerialSupport.cboMeterID, "247", 1, 247, 0, RM.RM_40, "Set Meter ID", _
            "Meter ID", "", PG.BYPASS, PRT_SRC.SCREEN_TEXT, False)

        ' Baud Rate and Parity hold small codes (0 to 6 and 0 to 3), not a bit rate or a parity
        ' character. Meter ID's 1 to 247 range matches the Modbus slave address range. All serial
        ' records (Xmit Delay, Char TO, Meter ID, Baud Rate, Parity) use PG.BYPASS rather than
        ' PG.AllModels.
        fill_record(LocalIndex, "Baud Rate", 133, 0, DATA_TYPES.SINT16, READ_WRITE.RW _
            , SerialSupport.cboBaudRate, "3", 0, 6, 0, RM.RM_40, "Set serial baud rate", _
           "Baud Rate", "", PG.BYPASS, PRT_SRC.SCREEN_TEXT, True)

        ' Parity at 135 falls between Xmit Delay (134) and Char TO (136) by address, so 132 to 136
        ' are all serial settings. Its limits are 0 to 3 and its default is "0".
        fill_record(LocalIndex, "Parity", 135, 0, DATA_TYPES.SINT16, READ_WRITE.RW _
            , SerialSupport.cboParity, "0", 0.0, 3, 0, RM.RM_40, "Set parity", _
            "Parity", "", PG.BYPASS, PRT_SRC.SCREEN_TEXT, False)

        ' 4/11/08  Support requires the radio buttons in the relay / oputput screen
        ' to write only ,so appropriate action is taken in the code
        fill_record(LocalIndex, "ManualState", 51, 0, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "Relay & Output Control", "", PG.AllModels, PRT_SRC.ACT_DATA, True)

        ' Array M at 54 with 8 entries ends at 61, so Array D starts at 62.
        fill_record(LocalIndex, "Array M", 54, 8, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "Relays", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)

        ' Array D's 8 entries follow ManualState (1) and Array M (8) in ActiveData2, and
        ' AoutManual comes right after them. That is 1 + 8 + 8 + 1 = 18 entries, the span
        ' place_all walks from ManualState to ManualState + 17, so inserting a record among these
        ' four would shift what it covers.
        fill_record(LocalIndex, "Array D", 62, 8, DATA_TYPES.UINT16, READ_WRITE.RW _
            , MVStartup.txtDummyCatch, "0", 0.0, 1, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "Digital Output ", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)

        ' This uses the same thousandths-of-a-milliamp scale, so the 4000 default is 4.000 mA.
        fill_record(LocalIndex, "AoutManual", 52, 0, DATA_TYPES.UINT32, READ_WRITE.RW _
            , MVConfig.txtManAout, "4000", 1000, 23000, 3, RM.RM_40, "Analog Output functionality test", _
            "Manual Analog Output", " mA", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' Init Comm and Meter Defaults are write-only entries at 9998 and 9999. Init Comm uses
        ' PG.BYPASS and Meter Defaults uses PG.AllModels.
        fill_record(LocalIndex, "Init Comm", 9998, 0, DATA_TYPES.UINT16, READ_WRITE.WO _
            , MVStartup.txtDummyCatch, "0", 0, 99999, DP_PLACES.DPP_NONE, RM.RM_40, "", "", "", PG.BYPASS, PRT_SRC.ACT_DATA, False)

        ' Init Comm and Meter Defaults are the last records before the read-only version block.
        ' They add to TotalDataRegisters but to none of the block counts, and none of place_all's
        ' loops reach them.
        fill_record(LocalIndex, "Meter Defaults", 9999, 0, DATA_TYPES.UINT16, READ_WRITE.WO _
            , MVStartup.txtDummyCatch, "0", 0, 99999, DP_PLACES.DPP_NONE, RM.RM_40, "", "", "", PG.AllModels, PRT_SRC.ACT_DATA, False)
#Region "User Interface"
        ' StartDataI is overwritten here with the start of the read-only version block. Anything
        ' reading it after this point gets this value, not the monitor start used above.
        StartDataI = DataArrayIndex
        ' StartDataROnly takes the same value as the reassigned StartDataI. place_all's read-only
        ' loop starts from StartDataROnly, and ROnlyDataRegisters is measured from it.
        StartDataROnly = DataArrayIndex


#Region "Version"
        ' Sfwr ID opens the read-only block. It is one of three version records, with SfwrRev Disp
        ' and SerNum Disp, that link to MVConfig text boxes and print as SCREEN_TEXT. The rest of
        ' the block uses txtDummyCatch.
        fill_record(LocalIndex, "Sfwr ID", 9901, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVConfig.txtSfwrID, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Current software version of your meter", _
            "Software ID", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)

        ' The Sfwr, SfwrRev and SerNum groups each have one record linked to a screen control. It
        ' is followed by records sharing one name at consecutive FLT64 addresses (9902 to 9904,
        ' 9906 to 9908, 9910 to 9916), so only the address tells those apart.
        fill_record(LocalIndex, "Sfwr I", 9902, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' Each "Sfwr I" call is scalar, so fill_record adds no ":n" suffix, and three data entries
        ' in a row carry the identical name "Sfwr I".
        fill_record(LocalIndex, "Sfwr I", 9903, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "Sfwr I", 9904, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' SfwrRev Disp is linked to txtSfwrRev. Its PrintLabel, "Firmware Revision", is the same
        ' text IntFmwrRev_1 and IntFmwrRev use.
        fill_record(LocalIndex, "SfwrRev Disp", 9905, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVConfig.txtSfwrRev, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Current software version of your meter", _
            "Firmware Revision", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        fill_record(LocalIndex, "SfwrRev D", 9906, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "SfwrRev D", 9907, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "SfwrRev D", 9908, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "SerNum Disp", 9909, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVConfig.txtSerNum, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "Serial Number for your meter", _
            "Serial Number", "", PG.AllModels, PRT_SRC.SCREEN_TEXT, False)
        fill_record(LocalIndex, "SerNum D", 9910, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "SerNum D", 9911, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "SerNum D", 9912, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "SerNum D", 9913, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)

        fill_record(LocalIndex, "SerNum D", 9914, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        fill_record(LocalIndex, "SerNum D", 9915, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)
        ' The seventh "SerNum D", at 9916, ends the group. Like the others, it has an empty
        ' default and prints as ACT_ARRAY.
        fill_record(LocalIndex, "SerNum D", 9916, 0, DATA_TYPES.FLT64, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "", 0.0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", _
            "", "", PG.AllModels, PRT_SRC.ACT_ARRAY, False)

        ' IntMeterType and IntFmwrRev are UINT16, unlike the FLT64 records above, and print as
        ' ACT_DATA. IntMeterType defaults to "6200".
        fill_record(LocalIndex, "IntMeterType", 9917, 0, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "6200", 0.0, 0, 0, RM.RM_40, "", "Meter Type", "", PG.AllModels, PRT_SRC.ACT_DATA, False)
        ' IntFmwrRev has the same address, default and PrintLabel as IntFmwrRev_1 in the frame
        ' block. As the last call here, it closes an 18-entry block: 1 + 3 + 1 + 3 + 1 + 7 + 1 +
        ' 1.
        fill_record(LocalIndex, "IntFmwrRev", 9918, 0, DATA_TYPES.UINT16, READ_WRITE.RO _
            , MVStartup.txtDummyCatch, "2000", 0, 0, 0, RM.RM_40, "", "Firmware Revision", "", PG.AllModels, PRT_SRC.ACT_DATA, False)

#End Region
        ' place_all walks StartDataROnly to EndDataROnly − 1, so the 18 version entries above are
        ' the ones its read-only loop can place, subject to the PrintGroup mask.
        EndDataROnly = DataArrayIndex
        ' This covers only Sfwr ID through IntFmwrRev. The password, serial, manual-control and
        ' command records added between the monitor block and here fall in neither the monitor
        ' count nor this one.
        ROnlyDataRegisters = EndDataROnly - StartDataROnly
#End Region

#Region "End"
        ' Both totals are taken before END_ARRAY and DummyFrame are added, so neither record is
        ' included in TotalFrameRegisters or TotalDataRegisters.
        TotalFrameRegisters = LocalIndex
        ' TotalDataRegisters is taken here as well, so it counts every data slot from
        ' MeterModelRes through IntFmwrRev.
        TotalDataRegisters = DataArrayIndex
        ' END_ARRAY and DummyFrame both use register 0, ASCII8 and PG.PD_NONE. Each still adds one
        ' template slot and one data slot, since ArraySize is 0.
        fill_record(LocalIndex, "END_ARRAY", 0, 0, DATA_TYPES.ASCII8, READ_WRITE.RO, _
            MVStartup.txtDummyCatch, "", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "", "", PG.PD_NONE, _
            PRT_SRC.ACT_DATA, False)
#End Region

#Region "Dummy"
        ' DummyIndex ends up as TotalDataRegisters + 2, one slot each for END_ARRAY and
        ' DummyFrame. fill_record sizes ActiveData2 to the written index + 1, so its upper bound
        ' is then DummyIndex, one spare slot past DummyFrame.
        fill_record(LocalIndex, "DummyFrame", 0, 0, DATA_TYPES.ASCII8, READ_WRITE.RO, _
            MVStartup.txtDummyCatch, "", 0, 0, DP_PLACES.DPP_NONE, RM.RM_40, "tip", "", "", PG.PD_NONE, _
            PRT_SRC.ACT_DATA, False)
        ' DummyIndex is read after DummyFrame has been added, so it is taken at a later point than
        ' every other snapshot in this routine.
        DummyIndex = DataArrayIndex
#End Region

        ' ReDim without Preserve discards any earlier list, so each call rebuilds all 500 slots (0
        ' to 499) from scratch.
        ReDim PrintList(499)
        ' Each "KEY_" entry opens a report section. Slots 0 to 15 form the general section.
        PrintList(0) = "KEY_OPEN_1"
        ' The general section lists single registers and the two display list arrays. The array
        ' names are given without the ":n" suffix that fill_record adds to each array data entry.
        PrintList(1) = "Baud Rate"
        PrintList(2) = "Parity"
        PrintList(3) = "Xmit Delay"
        PrintList(4) = "Char TO"
        ' Meter Mode, Poll Time and Resp Time are printed together here, although in the table
        ' they sit in the 7561 to 7566 run after the scan settings.
        PrintList(5) = "Meter Mode"
        PrintList(6) = "Modbus Poll Time"
        PrintList(7) = "Modbus Resp Time"
        ' MainDisplay, MainDisplay List, SmallDisplay and SmallDisplay List are kept adjacent, so
        ' each single display setting is printed next to its 16-entry list.
        PrintList(8) = "MainDisplay"
        PrintList(9) = "MainDisplay List"
        PrintList(10) = "SmallDisplay"
        PrintList(11) = "SmallDisplay List"
        PrintList(12) = "Display Rate"
        PrintList(13) = "Scan AutoMan"
        ' This slot is also indexed by a named constant, so its position follows that constant's
        ' value.
        PrintList(14) = "Alarm StopGo"
        ' DisplayIntensity closes the general section, and slot 16 opens the first PV section.
        ' Adding an entry before here shifts every later slot number.
        PrintList(15) = "DisplayIntensity"

        '======================================== PV 1 ================================================
        PrintList(16) = "KEY_PV 1"            'Need to have Array Field name to do read data to print
        ' The 18 setting names repeat unchanged in every PV section, so nothing in these slots
        ' except the KEY_ entry before them tells one PV's section from another's.
        PrintList(17) = "PV Enable"
        PrintList(18) = "Slave Meter ID"
        PrintList(19) = "Modbus FunCode"
        PrintList(20) = "Modbus Slave Reg"
        PrintList(21) = "Scan Data Type"
        PrintList(22) = "Scan Data BinBCD"
        PrintList(23) = "Scan Data Signed"
        PrintList(24) = "Scan Data Byte Order"
        ' Tags are printed before Units, the reverse of the order PV Units (7701) and PV Tags
        ' (7821) are registered.
        PrintList(25) = "PV Tags"
        PrintList(26) = "PV Units"
        PrintList(27) = "PV Display Format"
        ' PV DispDP and PV FloatDP are printed next to each other, as they are registered, and
        ' before the function settings.
        PrintList(28) = "PV DispDP"
        PrintList(29) = "PV FloatDP"
        PrintList(30) = "Function"
        PrintList(31) = "Exponent"
        PrintList(32) = "Diameter"
        PrintList(33) = "Length"
        ' Inch cm is the last setting in each PV section. The next slot holds that section's scale
        ' name.
        PrintList(34) = "Inch cm"

        ' Each PV section is 20 slots: the key, 18 settings, then the scale record. 16 sections ×
        ' 20 = 320 slots, running from 16 to 335.
        PrintList(35) = "PV1 Scale"
        '===========================================================================
        PrintList(36) = "KEY_PV 2"
        ' Section 2's key sits at 16 + 20 × 1 = 36, so this section covers slots 36 to 55.
        PrintList(37) = "PV Enable"
        PrintList(38) = "Slave Meter ID"
        PrintList(39) = "Modbus FunCode"
        PrintList(40) = "Modbus Slave Reg"
        PrintList(41) = "Scan Data Type"
        PrintList(42) = "Scan Data BinBCD"
        PrintList(43) = "Scan Data Signed"
        PrintList(44) = "Scan Data Byte Order"
        PrintList(45) = "PV Tags"
        PrintList(46) = "PV Units"
        PrintList(47) = "PV Display Format"
        PrintList(48) = "PV DispDP"
        PrintList(49) = "PV FloatDP"
        PrintList(50) = "Function"
        PrintList(51) = "Exponent"
        PrintList(52) = "Diameter"
        PrintList(53) = "Length"
        PrintList(54) = "Inch cm"

        ' Slot 55 = 16 + 20 × 2 − 1 is the last slot of section 2, and PV2 Scale is the last
        ' section-specific scale name.
        PrintList(55) = "PV2 Scale"
        '===========================================================================
        PrintList(56) = "KEY_PV 3"
        PrintList(57) = "PV Enable"
        PrintList(58) = "Slave Meter ID"
        PrintList(59) = "Modbus FunCode"
        PrintList(60) = "Modbus Slave Reg"
        PrintList(61) = "Scan Data Type"
        PrintList(62) = "Scan Data BinBCD"
        PrintList(63) = "Scan Data Signed"
        PrintList(64) = "Scan Data Byte Order"
        PrintList(65) = "PV Tags"
        PrintList(66) = "PV Units"

        ' PV 3's settings keep the same relative order as PV 1's, so slot 67 is 20 past slot 47
        ' and 40 past slot 27.
        PrintList(67) = "PV Display Format"
        PrintList(68) = "PV DispDP"
        PrintList(69) = "PV FloatDP"
        PrintList(70) = "Function"
        PrintList(71) = "Exponent"
        PrintList(72) = "Diameter"
        PrintList(73) = "Length"
        PrintList(74) = "Inch cm"

        ' From PV 3 onward every section ends with "PV3 Scale", the record whose report label is
        ' "PV x Scales". Only PV 1 and PV 2 name their own scale records.
        PrintList(75) = "PV3 Scale"
        ' KEY_PV n sits at 16 + 20 × (n − 1), here 16 + 60 = 76. Its scale entry sits 19 slots
        ' later, at 95.
        PrintList(76) = "KEY_PV 4"
        PrintList(77) = "PV Enable"
        PrintList(78) = "Slave Meter ID"
        PrintList(79) = "Modbus FunCode"
        PrintList(80) = "Modbus Slave Reg"
        PrintList(81) = "Scan Data Type"
        PrintList(82) = "Scan Data BinBCD"
        PrintList(83) = "Scan Data Signed"
        PrintList(84) = "Scan Data Byte Order"
        PrintList(85) = "PV Tags"

        PrintList(86) = "PV Units"
        PrintList(87) = "PV Display Format"
        PrintList(88) = "PV DispDP"
        PrintList(89) = "PV FloatDP"
        PrintList(90) = "Function"
        PrintList(91) = "Exponent"
        PrintList(92) = "Diameter"
        PrintList(93) = "Length"
        PrintList(94) = "Inch cm"

        PrintList(95) = "PV3 Scale"
        ' KEY_PV 5 = 16 + 20 × 4 = 96.
        PrintList(96) = "KEY_PV 5"
        PrintList(97) = "PV Enable"
        PrintList(98) = "Slave Meter ID"
        PrintList(99) = "Modbus FunCode"

        PrintList(100) = "Modbus Slave Reg"
        PrintList(101) = "Scan Data Type"
        PrintList(102) = "Scan Data BinBCD"

        PrintList(103) = "Scan Data Signed"
        PrintList(104) = "Scan Data Byte Order"
        PrintList(105) = "PV Tags"
        PrintList(106) = "PV Units"

        PrintList(107) = "PV Display Format"
        PrintList(108) = "PV DispDP"
        PrintList(109) = "PV FloatDP"
        PrintList(110) = "Function"
        PrintList(111) = "Exponent"
        PrintList(112) = "Diameter"
        PrintList(113) = "Length"
        PrintList(114) = "Inch cm"

        PrintList(115) = "PV3 Scale"
        ' KEY_PV 6 = 16 + 20 × 5 = 116, and its section ends at 135.
        PrintList(116) = "KEY_PV 6"
        PrintList(117) = "PV Enable"
        PrintList(118) = "Slave Meter ID"
        PrintList(119) = "Modbus FunCode"
        PrintList(120) = "Modbus Slave Reg"
        PrintList(121) = "Scan Data Type"
        PrintList(122) = "Scan Data BinBCD"
        PrintList(123) = "Scan Data Signed"
        PrintList(124) = "Scan Data Byte Order"
        PrintList(125) = "PV Tags"
        PrintList(126) = "PV Units"
        PrintList(127) = "PV Display Format"
        PrintList(128) = "PV DispDP"
        PrintList(129) = "PV FloatDP"
        PrintList(130) = "Function"
        PrintList(131) = "Exponent"
        PrintList(132) = "Diameter"
        PrintList(133) = "Length"
        PrintList(134) = "Inch cm"

        PrintList(135) = "PV3 Scale"
        '=================================================================================================
        PrintList(136) = "KEY_PV 7"
        ' PV 7's section, from 136 to 155, follows the same 20-slot pattern.
        PrintList(137) = "PV Enable"
        PrintList(138) = "Slave Meter ID"
        PrintList(139) = "Modbus FunCode"
        PrintList(140) = "Modbus Slave Reg"
        PrintList(141) = "Scan Data Type"
        PrintList(142) = "Scan Data BinBCD"
        PrintList(143) = "Scan Data Signed"
        PrintList(144) = "Scan Data Byte Order"
        PrintList(145) = "PV Tags"
        PrintList(146) = "PV Units"
        PrintList(147) = "PV Display Format"
        PrintList(148) = "PV DispDP"
        PrintList(149) = "PV FloatDP"
        PrintList(150) = "Function"
        PrintList(151) = "Exponent"
        PrintList(152) = "Diameter"
        PrintList(153) = "Length"
        PrintList(154) = "Inch cm"

        PrintList(155) = "PV3 Scale"

        '=========================================================================================
        PrintList(156) = "KEY_PV 8"
        ' PV 8's section runs from 156 to 175, with its key at 16 + 20 × 7 = 156.
        PrintList(157) = "PV Enable"
        PrintList(158) = "Slave Meter ID"
        PrintList(159) = "Modbus FunCode"
        PrintList(160) = "Modbus Slave Reg"
        PrintList(161) = "Scan Data Type"
        PrintList(162) = "Scan Data BinBCD"
        PrintList(163) = "Scan Data Signed"
        PrintList(164) = "Scan Data Byte Order"
        PrintList(165) = "PV Tags"
        PrintList(166) = "PV Units"

        PrintList(167) = "PV Display Format"
        PrintList(168) = "PV DispDP"
        PrintList(169) = "PV FloatDP"
        PrintList(170) = "Function"
        PrintList(171) = "Exponent"
        PrintList(172) = "Diameter"
        PrintList(173) = "Length"
        PrintList(174) = "Inch cm"

        PrintList(175) = "PV3 Scale"
        ' KEY_PV 9 = 16 + 20 × 8 = 176.
        PrintList(176) = "KEY_PV 9"
        PrintList(177) = "PV Enable"
        PrintList(178) = "Slave Meter ID"
        PrintList(179) = "Modbus FunCode"
        PrintList(180) = "Modbus Slave Reg"
        PrintList(181) = "Scan Data Type"
        PrintList(182) = "Scan Data BinBCD"
        PrintList(183) = "Scan Data Signed"
        PrintList(184) = "Scan Data Byte Order"
        PrintList(185) = "PV Tags"

        PrintList(186) = "PV Units"
        PrintList(187) = "PV Display Format"
        PrintList(188) = "PV DispDP"
        PrintList(189) = "PV FloatDP"
        PrintList(190) = "Function"
        PrintList(191) = "Exponent"
        PrintList(192) = "Diameter"
        PrintList(193) = "Length"
        PrintList(194) = "Inch cm"

        PrintList(195) = "PV3 Scale"
        ' KEY_PV 10 = 16 + 20 × 9 = 196, and its section ends at 215.
        PrintList(196) = "KEY_PV 10"
        PrintList(197) = "PV Enable"
        PrintList(198) = "Slave Meter ID"
        PrintList(199) = "Modbus FunCode"

        PrintList(200) = "Modbus Slave Reg"
        PrintList(201) = "Scan Data Type"
        PrintList(202) = "Scan Data BinBCD"

        PrintList(203) = "Scan Data Signed"
        PrintList(204) = "Scan Data Byte Order"
        PrintList(205) = "PV Tags"
        PrintList(206) = "PV Units"

        PrintList(207) = "PV Display Format"
        PrintList(208) = "PV DispDP"
        PrintList(209) = "PV FloatDP"
        PrintList(210) = "Function"
        PrintList(211) = "Exponent"
        PrintList(212) = "Diameter"
        PrintList(213) = "Length"
        PrintList(214) = "Inch cm"

        PrintList(215) = "PV3 Scale"
        ' KEY_PV 11 = 16 + 20 × 10 = 216.
        PrintList(216) = "KEY_PV 11"
        PrintList(217) = "PV Enable"
        PrintList(218) = "Slave Meter ID"
        PrintList(219) = "Modbus FunCode"
        PrintList(220) = "Modbus Slave Reg"
        PrintList(221) = "Scan Data Type"
        PrintList(222) = "Scan Data BinBCD"
        PrintList(223) = "Scan Data Signed"
        PrintList(224) = "Scan Data Byte Order"
        PrintList(225) = "PV Tags"

        PrintList(226) = "PV Units"
        PrintList(227) = "PV Display Format"
        PrintList(228) = "PV DispDP"
        PrintList(229) = "PV FloatDP"
        PrintList(230) = "Function"
        PrintList(231) = "Exponent"
        PrintList(232) = "Diameter"
        PrintList(233) = "Length"
        PrintList(234) = "Inch cm"

        PrintList(235) = "PV3 Scale"
        ' KEY_PV 12 = 16 + 20 × 11 = 236.
        PrintList(236) = "KEY_PV 12"
        PrintList(237) = "PV Enable"
        PrintList(238) = "Slave Meter ID"
        PrintList(239) = "Modbus FunCode"

        PrintList(240) = "Modbus Slave Reg"
        PrintList(241) = "Scan Data Type"
        PrintList(242) = "Scan Data BinBCD"

        PrintList(243) = "Scan Data Signed"
        PrintList(244) = "Scan Data Byte Order"
        PrintList(245) = "PV Tags"
        PrintList(246) = "PV Units"

        PrintList(247) = "PV Display Format"
        PrintList(248) = "PV DispDP"
        PrintList(249) = "PV FloatDP"
        PrintList(250) = "Function"
        PrintList(251) = "Exponent"
        PrintList(252) = "Diameter"
        PrintList(253) = "Length"
        PrintList(254) = "Inch cm"

        PrintList(255) = "PV3 Scale"
        '=================================================================================================
        PrintList(256) = "KEY_PV 13"
        ' PV 13's section runs from 256 to 275.
        PrintList(257) = "PV Enable"
        PrintList(258) = "Slave Meter ID"
        PrintList(259) = "Modbus FunCode"
        PrintList(260) = "Modbus Slave Reg"
        PrintList(261) = "Scan Data Type"
        PrintList(262) = "Scan Data BinBCD"
        PrintList(263) = "Scan Data Signed"
        PrintList(264) = "Scan Data Byte Order"
        PrintList(265) = "PV Tags"
        PrintList(266) = "PV Units"
        PrintList(267) = "PV Display Format"
        PrintList(268) = "PV DispDP"
        PrintList(269) = "PV FloatDP"
        PrintList(270) = "Function"
        PrintList(271) = "Exponent"
        PrintList(272) = "Diameter"
        PrintList(273) = "Length"
        PrintList(274) = "Inch cm"

        PrintList(275) = "PV3 Scale"

        '=========================================================================================
        PrintList(276) = "KEY_PV 14"
        ' PV 14's section runs from 276 to 295.
        PrintList(277) = "PV Enable"
        PrintList(278) = "Slave Meter ID"
        PrintList(279) = "Modbus FunCode"
        PrintList(280) = "Modbus Slave Reg"
        PrintList(281) = "Scan Data Type"
        PrintList(282) = "Scan Data BinBCD"
        PrintList(283) = "Scan Data Signed"
        PrintList(284) = "Scan Data Byte Order"
        PrintList(285) = "PV Tags"
        PrintList(286) = "PV Units"

        PrintList(287) = "PV Display Format"
        PrintList(288) = "PV DispDP"
        PrintList(289) = "PV FloatDP"
        PrintList(290) = "Function"
        PrintList(291) = "Exponent"
        PrintList(292) = "Diameter"
        PrintList(293) = "Length"
        PrintList(294) = "Inch cm"

        PrintList(295) = "PV3 Scale"
        ' KEY_PV 15 = 16 + 20 × 14 = 296.
        PrintList(296) = "KEY_PV 15"
        PrintList(297) = "PV Enable"
        PrintList(298) = "Slave Meter ID"
        PrintList(299) = "Modbus FunCode"
        PrintList(300) = "Modbus Slave Reg"
        PrintList(301) = "Scan Data Type"
        PrintList(302) = "Scan Data BinBCD"
        PrintList(303) = "Scan Data Signed"
        PrintList(304) = "Scan Data Byte Order"
        PrintList(305) = "PV Tags"

        PrintList(306) = "PV Units"
        PrintList(307) = "PV Display Format"
        PrintList(308) = "PV DispDP"
        PrintList(309) = "PV FloatDP"
        PrintList(310) = "Function"
        PrintList(311) = "Exponent"
        PrintList(312) = "Diameter"
        PrintList(313) = "Length"
        PrintList(314) = "Inch cm"

        PrintList(315) = "PV3 Scale"
        ' KEY_PV 16 = 16 + 20 × 15 = 316, the last PV section, ending at 335.
        PrintList(316) = "KEY_PV 16"
        PrintList(317) = "PV Enable"
        PrintList(318) = "Slave Meter ID"
        PrintList(319) = "Modbus FunCode"
        PrintList(320) = "Modbus Slave Reg"
        PrintList(321) = "Scan Data Type"
        PrintList(322) = "Scan Data BinBCD"
        PrintList(323) = "Scan Data Signed"
        PrintList(324) = "Scan Data Byte Order"
        PrintList(325) = "PV Tags"

        PrintList(326) = "PV Units"
        PrintList(327) = "PV Display Format"
        PrintList(328) = "PV DispDP"
        PrintList(329) = "PV FloatDP"
        PrintList(330) = "Function"
        PrintList(331) = "Exponent"
        PrintList(332) = "Diameter"
        PrintList(333) = "Length"
        PrintList(334) = "Inch cm"

        ' Slot 335 ends the PV part of the list. The next slot, 336, is the first Math key.
        PrintList(335) = "PV3 Scale"

        '======================================== Math ================================================
        PrintList(336) = "KEY_MATH C1"
        ' Each Math section is 14 slots, so the 4 sections run from 336 to 391.
        PrintList(337) = "Adder"
        ' Adder and Factor open each Math section in the order they are registered. Each has 4
        ' entries, one per KEY_MATH section.
        PrintList(338) = "Factor"

        ' The two Math functions are each printed with their source array right after them: Math 1
        ' Function with Math 1 Source, and Math 2 with Math 2 Source.
        PrintList(339) = "Math 1 Function"
        PrintList(340) = "Math 1 Source"


        PrintList(341) = "Math 2 Function"
        PrintList(342) = "Math 2 Source"


        ' As in the PV sections, Tags come before Units.
        PrintList(343) = "Math Tags"
        PrintList(344) = "Math Units"
        PrintList(345) = "Math Display Format"
        PrintList(346) = "Math DispDP"
        PrintList(347) = "Math FloatDP"
        ' Math LINSQR is printed last before the scale, although it is registered near Function
        ' early in the frame block.
        PrintList(348) = "Math LINSQR"
        ' Every Math section ends with "Math1 Scale", whose report label is "Math x Scales".
        PrintList(349) = "Math1 Scale"
        '=========================================================================================
        PrintList(350) = "KEY_MATH C2"
        ' KEY_MATH n sits at 336 + 14 × (n − 1): 350 here, then 364 and 378.
        PrintList(351) = "Adder"
        PrintList(352) = "Factor"
        PrintList(353) = "Math 1 Function"
        PrintList(354) = "Math 1 Source"
        PrintList(355) = "Math 2 Function"

        PrintList(356) = "Math 2 Source"
        PrintList(357) = "Math Tags"
        PrintList(358) = "Math Units"
        PrintList(359) = "Math Display Format"
        PrintList(360) = "Math DispDP"
        PrintList(361) = "Math FloatDP"
        PrintList(362) = "Math LINSQR"
        PrintList(363) = "Math1 Scale"

        ' KEY_MATH C3 = 336 + 14 × 2 = 364.
        PrintList(364) = "KEY_MATH C3"
        PrintList(365) = "Adder"
        PrintList(366) = "Factor"
        PrintList(367) = "Math 1 Function"
        PrintList(368) = "Math 1 Source"
        PrintList(369) = "Math 2 Function"
        PrintList(370) = "Math 2 Source"
        PrintList(371) = "Math Tags"
        PrintList(372) = "Math Units"
        PrintList(373) = "Math Display Format"
        PrintList(374) = "Math DispDP"
        PrintList(375) = "Math FloatDP"
        PrintList(376) = "Math LINSQR"
        PrintList(377) = "Math1 Scale"

        ' KEY_MATH C4 = 336 + 14 × 3 = 378, and this section ends at 391.
        PrintList(378) = "KEY_MATH C4"
        PrintList(379) = "Adder"
        PrintList(380) = "Factor"
        PrintList(381) = "Math 1 Function"
        PrintList(382) = "Math 1 Source"
        PrintList(383) = "Math 2 Function"
        PrintList(384) = "Math 2 Source"
        PrintList(385) = "Math Tags"
        PrintList(386) = "Math Units"


        PrintList(387) = "Math Display Format"
        PrintList(388) = "Math DispDP"
        PrintList(389) = "Math FloatDP"
        PrintList(390) = "Math LINSQR"
        ' Slot 391 closes the Math part. The filter sections begin at 392.
        PrintList(391) = "Math1 Scale"

        ' Four filter sections of 4 slots each fill 392 to 407, and every one names the same three
        ' filter records.
        PrintList(392) = "KEY_FILTER 1"
        ' Each filter record has 4 entries, matching the four KEY_FILTER sections that name it.
        PrintList(393) = "FilterValue"
        PrintList(394) = "BypassValue"
        PrintList(395) = "CutoffValue"

        ' KEY_FILTER n sits at 392 + 4 × (n − 1): 396 here.
        PrintList(396) = "KEY_FILTER 2"
        PrintList(397) = "FilterValue"
        PrintList(398) = "BypassValue"
        PrintList(399) = "CutoffValue"

        PrintList(400) = "KEY_FILTER 3"
        PrintList(401) = "FilterValue"
        PrintList(402) = "BypassValue"
        PrintList(403) = "CutoffValue"

        ' KEY_FILTER 4 = 392 + 4 × 3 = 404, and its section ends at 407.
        PrintList(404) = "KEY_FILTER 4"
        PrintList(405) = "FilterValue"
        PrintList(406) = "BypassValue"
        PrintList(407) = "CutoffValue"

        ' The four range and limit settings come first. Then each channel has its own section:
        ' channel 1 uses the unprefixed names and channels 2 and 3 the "CH2" and "CH3" ones,
        ' filling 408 to 433.
        PrintList(408) = "KEY_AOUT"
        ' AoutBreak is not among these four. It is printed in the channel 1 section after
        ' AoutSource, where CH2 and CH3 also put their break records.
        PrintList(409) = "AoutORange"
        PrintList(410) = "AoutURange"
        PrintList(411) = "AoutMax"
        PrintList(412) = "AoutMin"
        ' KEY_AOUT_1 at 413 starts a 7-slot channel section. The next two keys fall at 420 and
        ' 427.
        PrintList(413) = "KEY_AOUT_1"
        PrintList(414) = "AoutDisplay_1"
        PrintList(415) = "AoutDisplay_2"
        PrintList(416) = "AoutOutput_1"
        PrintList(417) = "AoutOutput_2"
        ' AoutSource is printed after the four scale points here, although it is registered before
        ' the range settings.
        PrintList(418) = "AoutSource"
        PrintList(419) = "AoutBreak"


        ' KEY_AOUT_2 = 413 + 7 = 420.
        PrintList(420) = "KEY_AOUT_2"
        PrintList(421) = "CH2 AoutDisplay_1"
        PrintList(422) = "CH2 AoutDisplay_2"
        PrintList(423) = "CH2 AoutOutput_1"
        PrintList(424) = "CH2 AoutOutput_2"
        PrintList(425) = "CH2 AoutSource"
        PrintList(426) = "CH2 AoutBreak"


        ' KEY_AOUT_3 = 420 + 7 = 427, and this section ends at 433.
        PrintList(427) = "KEY_AOUT_3"
        PrintList(428) = "CH3 AoutDisplay_1"
        PrintList(429) = "CH3 AoutDisplay_2"
        PrintList(430) = "CH3 AoutOutput_1"
        PrintList(431) = "CH3 AoutOutput_2"
        PrintList(432) = "CH3 AoutSource"
        PrintList(433) = "CH3 AoutBreak"

        ' Slots 434 to 497 cover manual control, the relays, and the function key, input and
        ' output arrays.
        PrintList(434) = "KEY_OPEN_2"
        ' ManualState, Array M and AoutManual follow the key. Array D, which sits between Array M
        ' and AoutManual in the data array, has no slot here.
        PrintList(435) = "ManualState"
        PrintList(436) = "Array M"
        PrintList(437) = "AoutManual"
        PrintList(438) = "Adjust"
        PrintList(439) = "RTDTotal"

        '=========================================================================
        PrintList(440) = "Array R1 Mode"
        ' Relay 1's six names follow the order in which its records are registered: Mode, SetP,
        ' ResetP, OnDelay, OffDelay, Sample.
        PrintList(441) = "Array R1 SetP"
        PrintList(442) = "Array R1 ResetP"
        PrintList(443) = "Array R1 OnDelay"
        PrintList(444) = "Array R1 OffDelay"
        PrintList(445) = "Array R1 Sample"

        ' Relay 1 takes 6 slots (440 to 445), and relays 2 to 8 take 7 each including the
        ' "Preclose" entry. That gives 446 + 7 × 7 = 495, where Array F starts.
        PrintList(446) = "Array R2 Mode"
        ' Relay 2's section starts at 446, one past relay 1's last slot at 445.
        PrintList(447) = "Array R2 SetP"
        PrintList(448) = "Array R2 ResetP"
        PrintList(449) = "Array R2 OnDelay"
        PrintList(450) = "Array R2 OffDelay"
        PrintList(451) = "Array R2 Sample"
        PrintList(452) = "Preclose R2"

        ' Relay k's Mode slot for k ≥ 2 is 446 + 7 × (k − 2). That gives 453 here.
        PrintList(453) = "Array R3 Mode"
        PrintList(454) = "Array R3 SetP"
        PrintList(455) = "Array R3 ResetP"
        PrintList(456) = "Array R3 OnDelay"
        PrintList(457) = "Array R3 OffDelay"
        PrintList(458) = "Array R3 Sample"
        PrintList(459) = "Preclose R3"

        ' Relay 4's Mode slot = 446 + 7 × 2 = 460.
        PrintList(460) = "Array R4 Mode"
        PrintList(461) = "Array R4 SetP"
        PrintList(462) = "Array R4 ResetP"
        PrintList(463) = "Array R4 OnDelay"
        PrintList(464) = "Array R4 OffDelay"
        PrintList(465) = "Array R4 Sample"
        PrintList(466) = "Preclose R4"

        ' Relay 5's Mode slot = 446 + 7 × 3 = 467.
        PrintList(467) = "Array R5 Mode"
        PrintList(468) = "Array R5 SetP"
        PrintList(469) = "Array R5 ResetP"
        PrintList(470) = "Array R5 OnDelay"
        PrintList(471) = "Array R5 OffDelay"
        PrintList(472) = "Array R5 Sample"
        PrintList(473) = "Preclose R5"

        ' Relay 6's Mode slot = 446 + 7 × 4 = 474.
        PrintList(474) = "Array R6 Mode"
        PrintList(475) = "Array R6 SetP"
        PrintList(476) = "Array R6 ResetP"
        PrintList(477) = "Array R6 OnDelay"
        PrintList(478) = "Array R6 OffDelay"
        PrintList(479) = "Array R6 Sample"
        PrintList(480) = "Preclose R6"

        ' Relay 7's Mode slot = 446 + 7 × 5 = 481.
        PrintList(481) = "Array R7 Mode"
        PrintList(482) = "Array R7 SetP"
        PrintList(483) = "Array R7 ResetP"
        PrintList(484) = "Array R7 OnDelay"
        PrintList(485) = "Array R7 OffDelay"
        PrintList(486) = "Array R7 Sample"
        PrintList(487) = "Preclose R7"

        ' Relay 8's Mode slot = 446 + 7 × 6 = 488, and its section ends at 494.
        PrintList(488) = "Array R8 Mode"
        PrintList(489) = "Array R8 SetP"
        PrintList(490) = "Array R8 ResetP"
        PrintList(491) = "Array R8 OnDelay"
        PrintList(492) = "Array R8 OffDelay"
        PrintList(493) = "Array R8 Sample"
        PrintList(494) = "Preclose R8"

        PrintList(495) = "Array F"
        PrintList(496) = "Array I"
        PrintList(497) = "Array O"
        ' The last two slots stay empty strings, which completes the 500-slot list.
        PrintList(498) = ""
        ' 499 is the last index ReDim PrintList(499) allows, so any further entry would need a
        ' larger ReDim.
        PrintList(499) = ""

    End Sub

#End Region
End Module
End Namespace
