Partial Public Class frmMain
#Region "Iniファイル読込み"
    ''' <summary>
    ''' Iniファイル読込み
    ''' </summary>
    Private Sub ReadIniFile()
        ' Named after the assembly, so an assembly named "BIOSControl" reads
        ' "BIOSControl_Setting2.ini". WriteIniFile must use the same name.
        Me.file.FileName = My.Application.Info.AssemblyName & "_Setting2.ini"

        '[XYStage]
        Me.mStage.controller_model = Me.file.GetStr("XYStage", "DeviceName", STAGE_CONTROLLER_MODEL_DEFAULT)
        ' Section and key names, including their spelling, define the file format. Renaming one
        ' makes existing files fall back to the default for that key.
        Me.mStage.auto_connect_flag = Me.file.GetBool("XYStage", "AutoConnectFlag", STAGE_ISAUTOCONNECT_FLAG_DEFAULT)
        ' The port name reaches the stage through SetAutoSerialParameters, which copies it only
        ' while the port is closed.
        Me.mStage.com.port_name = Me.file.GetStr("XYStage", "COMPortName", STAGE_COMPORT_NAME_DEFAULT)
        ' Read as an integer but held as a string; WriteIniFile converts it back with CInt.
        Me.mStage.com.baud_rate = CStr(Me.file.GetInt("XYStage", "BaudRate", STAGE_BAUDRATE_DEFAULT))
        ' Both timeouts stay integers from read to write and go unchanged into Stage.WriteTimeOut
        ' and Stage.ReadTimeOut, unlike baud rate and data bits, which pass through strings.
        Me.mStage.com.write_timeout = Me.file.GetInt("XYStage", "WriteTimeOut", STAGE_WRITETIMEOUT_MSEC_DEFAULT)
        Me.mStage.com.read_timeout = Me.file.GetInt("XYStage", "ReadTimeOut", STAGE_READTIMEOUT_MSEC_DEFAULT)
        ' Like the baud rate, this string is turned back into a number with CInt twice: in
        ' SetAutoSerialParameters and in WriteIniFile.
        Me.mStage.com.data_bit = CStr(Me.file.GetInt("XYStage", "DataBits", STAGE_DATABITS_DEFAULT))
        ' Parity is kept as text and converted in GetAutoStageParity; text other than the default,
        ' "Odd", "Even", "Mark" or "Space" gives Parity.None.
        Me.mStage.com.parity = Me.file.GetStr("XYStage", "Parity", STAGE_PARITY_DEFAULT)
        ' The default "1" matches a case in GetAutoStageStopBits.
        Me.mStage.com.stop_bit = Me.file.GetStr("XYStage", "StopBits", STAGE_STOPBITS_DEFAULT)
        ' Handshake is kept as text for GetAutoStageHandShake, where "None" and "Software" are the
        ' only values that avoid RequestToSend.
        Me.mStage.com.handshake = Me.file.GetStr("XYStage", "HandShake", STAGE_HANDSHAKING_DEFAULT)
        ' The delimiter is stored as a name rather than as the characters themselves;
        ' GetAutoStageDelimiter turns "CR" or "LF" into vbCr or vbLf.
        Me.mStage.com.delimiter = Me.file.GetStr("XYStage", "Delimiter", STAGE_DELIMITER_DEFAULT)
        ' Only the default value, "0.05" and "0.01" select a pulse conversion in
        ' SetStagePulseConversionValue.
        Me.mStage.resolution = Me.file.GetStr("XYStage", "Resolution", STAGE_RESOLUTION_DEFAULT)
        ' SpeedXY is the single value that ConnectStage and AutoInitializeStageController pass to
        ' SetSpeed, which copies it into the speed slot of every axis.
        Me.mStage.speed_XY = Me.file.GetInt("XYStage", "SpeedXY", STAGE_SPEED_XY_DEFAULT)
        ' During auto-initialisation this value is used twice: once per axis through SetAccelTime,
        ' and again in the act array that SetSpeed sends with the speeds.
        Me.mStage.act = Me.file.GetInt("XYStage", "AccelAndDeceleTimes", STAGE_ACCEL_MSEC_DEFAULT)
        ' Applied to the controller in AutoInitializeStageController.
        Me.mStage.stroke_limit_Xmax = Me.file.GetDbl("XYStage", "SoftLimit_Max_X", STAGE_STROKE_LIMIT_MAX_X_DEFAULT)
        ' Each minimum and maximum is read and applied separately for X and Y, so these four keys
        ' are passed to the stage exactly as read.
        Me.mStage.stroke_limit_Xmin = Me.file.GetDbl("XYStage", "SoftLimit_Min_X", STAGE_STROKE_LIMIT_MIN_X_DEFAULT)
        Me.mStage.stroke_limit_Ymax = Me.file.GetDbl("XYStage", "SoftLimit_Max_Y", STAGE_STROKE_LIMIT_MAX_Y_DEFAULT)
        Me.mStage.stroke_limit_Ymin = Me.file.GetDbl("XYStage", "SoftLimit_Min_Y", STAGE_STROKE_LIMIT_MIN_Y_DEFAULT)

        'Preset
        Me.mPreset.wellprate_type = Me.file.GetStr("Preset", "WellPrateType", PRESET_WELLPRATE_TYPE_DEFAULT)
        ' Six entries, indices 0 to 5, map to the 6, 12, 24, 48, 96 and 384 well keys below.
        ' WriteIniFile writes all six, so this must run first.
        ReDim Me.mPreset.WellPrate(5)
        ' The base position and pitch of one plate size share an array index. For example, entry 0
        ' holds this 6-well base position and also the 6-well pitch read further down.
        Me.mPreset.WellPrate(0).base_pos_X = Me.file.GetDbl("Preset", "6WellPrate_BasePosition_X", frmPresetConfig.WELLPRATE_6_BASEPOSITION_X_DEFAULT)
        Me.mPreset.WellPrate(0).base_pos_Y = Me.file.GetDbl("Preset", "6WellPrate_BasePosition_Y", frmPresetConfig.WELLPRATE_6_BASEPOSITION_Y_DEFAULT)
        Me.mPreset.WellPrate(1).base_pos_X = Me.file.GetDbl("Preset", "12WellPrate_BasePosition_X", frmPresetConfig.WELLPRATE_12_BASEPOSITION_X_DEFAULT)
        Me.mPreset.WellPrate(1).base_pos_Y = Me.file.GetDbl("Preset", "12WellPrate_BasePosition_Y", frmPresetConfig.WELLPRATE_12_BASEPOSITION_Y_DEFAULT)
        Me.mPreset.WellPrate(2).base_pos_X = Me.file.GetDbl("Preset", "24WellPrate_BasePosition_X", frmPresetConfig.WELLPRATE_24_BASEPOSITION_X_DEFAULT)
        Me.mPreset.WellPrate(2).base_pos_Y = Me.file.GetDbl("Preset", "24WellPrate_BasePosition_Y", frmPresetConfig.WELLPRATE_24_BASEPOSITION_Y_DEFAULT)
        Me.mPreset.WellPrate(3).base_pos_X = Me.file.GetDbl("Preset", "48WellPrate_BasePosition_X", frmPresetConfig.WELLPRATE_48_BASEPOSITION_X_DEFAULT)
        Me.mPreset.WellPrate(3).base_pos_Y = Me.file.GetDbl("Preset", "48WellPrate_BasePosition_Y", frmPresetConfig.WELLPRATE_48_BASEPOSITION_Y_DEFAULT)
        ' With the 96-well defaults, 11 steps of 9.0 from -49.5 end at +49.5, and 7 steps from Y
        ' 31.5 end at -31.5.
        Me.mPreset.WellPrate(4).base_pos_X = Me.file.GetDbl("Preset", "96WellPrate_BasePosition_X", frmPresetConfig.WELLPRATE_96_BASEPOSITION_X_DEFAULT)
        Me.mPreset.WellPrate(4).base_pos_Y = Me.file.GetDbl("Preset", "96WellPrate_BasePosition_Y", frmPresetConfig.WELLPRATE_96_BASEPOSITION_Y_DEFAULT)
        Me.mPreset.WellPrate(5).base_pos_X = Me.file.GetDbl("Preset", "384WellPrate_BasePosition_X", frmPresetConfig.WELLPRATE_384_BASEPOSITION_X_DEFAULT)
        Me.mPreset.WellPrate(5).base_pos_Y = Me.file.GetDbl("Preset", "384WellPrate_BasePosition_Y", frmPresetConfig.WELLPRATE_384_BASEPOSITION_Y_DEFAULT)
        ' Pitches fill the same six entries in the same plate order as the base positions.
        ' Changing the index on one line without its partner would pair one plate's position with
        ' another plate's pitch.
        Me.mPreset.WellPrate(0).pitch_X = Me.file.GetDbl("Preset", "6WellPrate_Pitch_X", frmPresetConfig.WELLPRATE_6_PITCH_X_DEFAULT)
        Me.mPreset.WellPrate(0).pitch_Y = Me.file.GetDbl("Preset", "6WellPrate_Pitch_Y", frmPresetConfig.WELLPRATE_6_PITCH_Y_DEFAULT)
        Me.mPreset.WellPrate(1).pitch_X = Me.file.GetDbl("Preset", "12WellPrate_Pitch_X", frmPresetConfig.WELLPRATE_12_PITCH_X_DEFAULT)
        Me.mPreset.WellPrate(1).pitch_Y = Me.file.GetDbl("Preset", "12WellPrate_Pitch_Y", frmPresetConfig.WELLPRATE_12_PITCH_Y_DEFAULT)
        Me.mPreset.WellPrate(2).pitch_X = Me.file.GetDbl("Preset", "24WellPrate_Pitch_X", frmPresetConfig.WELLPRATE_24_PITCH_X_DEFAULT)
        Me.mPreset.WellPrate(2).pitch_Y = Me.file.GetDbl("Preset", "24WellPrate_Pitch_Y", frmPresetConfig.WELLPRATE_24_PITCH_Y_DEFAULT)
        Me.mPreset.WellPrate(3).pitch_X = Me.file.GetDbl("Preset", "48WellPrate_Pitch_X", frmPresetConfig.WELLPRATE_48_PITCH_X_DEFAULT)
        Me.mPreset.WellPrate(3).pitch_Y = Me.file.GetDbl("Preset", "48WellPrate_Pitch_Y", frmPresetConfig.WELLPRATE_48_PITCH_Y_DEFAULT)
        Me.mPreset.WellPrate(4).pitch_X = Me.file.GetDbl("Preset", "96WellPrate_Pitch_X", frmPresetConfig.WELLPRATE_96_PITCH_X_DEFAULT)
        Me.mPreset.WellPrate(4).pitch_Y = Me.file.GetDbl("Preset", "96WellPrate_Pitch_Y", frmPresetConfig.WELLPRATE_96_PITCH_Y_DEFAULT)
        Me.mPreset.WellPrate(5).pitch_X = Me.file.GetDbl("Preset", "384WellPrate_Pitch_X", frmPresetConfig.WELLPRATE_384_PITCH_X_DEFAULT)
        Me.mPreset.WellPrate(5).pitch_Y = Me.file.GetDbl("Preset", "384WellPrate_Pitch_Y", frmPresetConfig.WELLPRATE_384_PITCH_Y_DEFAULT)
    End Sub
#End Region
#Region "Iniファイル書込み"
    ''' <summary>
    ''' Iniファイル書込み
    ''' </summary>
    Private Sub WriteIniFile()
        ' Must match the name used in ReadIniFile, or the saved settings are not read back.
        Me.file.FileName = My.Application.Info.AssemblyName & "_Setting2.ini"
        '[XYStage]
        Me.file.SetStr("XYStage", "DeviceName", Me.mStage.controller_model)
        ' On the next start, this flag decides whether CheckAutoConnectProcess connects at all.
        ' When it is False, that function returns True without touching the stage.
        Me.file.SetBool("XYStage", "AutoConnectFlag", Me.mStage.auto_connect_flag)
        ' The COM settings are written from mStage, not read back from the open port, so the
        ' values saved are the ones last stored in mStage.
        Me.file.SetStr("XYStage", "COMPortName", Me.mStage.com.port_name)
        ' Baud rate and data bits are held as strings; CInt turns them back into the integers read
        ' at load.
        Me.file.SetInt("XYStage", "BaudRate", CInt(Me.mStage.com.baud_rate))
        ' The timeouts are written as the integers they are held as, so no conversion can fail on
        ' these two keys.
        Me.file.SetInt("XYStage", "WriteTimeOut", Me.mStage.com.write_timeout)
        Me.file.SetInt("XYStage", "ReadTimeOut", Me.mStage.com.read_timeout)
        ' CInt raises an exception if data_bit holds text that is not a number, and the keys after
        ' this line are then not written in this call.
        Me.file.SetInt("XYStage", "DataBits", CInt(Me.mStage.com.data_bit))
        ' Parity, stop bits, handshake and delimiter are saved as their text names, not as the
        ' converted port values, so the Get functions run again on the next auto-connect.
        Me.file.SetStr("XYStage", "Parity", Me.mStage.com.parity)
        Me.file.SetStr("XYStage", "StopBits", Me.mStage.com.stop_bit)
        Me.file.SetStr("XYStage", "HandShake", Me.mStage.com.handshake)
        Me.file.SetStr("XYStage", "Delimiter", Me.mStage.com.delimiter)
        ' The resolution is saved as the exact string, because SetStagePulseConversionValue
        ' matches it by text. A value written as, for example, "0.010" would match no case and
        ' leave the pulse conversion unset.
        Me.file.SetStr("XYStage", "Resolution", Me.mStage.resolution)
        Me.file.SetInt("XYStage", "SpeedXY", Me.mStage.speed_XY)
        ' The acceleration time is written as one integer shared by all axes, matching the single
        ' mStage.act that SetAccelTime and SetSpeed use per axis.
        Me.file.SetInt("XYStage", "AccelAndDeceleTimes", Me.mStage.act)

        ' The stroke limits are written as doubles with SetDbl so that GetDbl in ReadIniFile reads
        ' them back in the same form.
        Me.file.SetDbl("XYStage", "SoftLimit_Max_X", Me.mStage.stroke_limit_Xmax)
        Me.file.SetDbl("XYStage", "SoftLimit_Min_X", Me.mStage.stroke_limit_Xmin)
        Me.file.SetDbl("XYStage", "SoftLimit_Max_Y", Me.mStage.stroke_limit_Ymax)
        Me.file.SetDbl("XYStage", "SoftLimit_Min_Y", Me.mStage.stroke_limit_Ymin)

        'Preset
        Me.file.SetStr("Preset", "WellPrateType", Me.mPreset.wellprate_type)
        ' Writes the same keys that ReadIniFile reads, so unchanged values round-trip. WellPrate
        ' must already hold six entries from ReadIniFile.
        Me.file.SetDbl("Preset", "6WellPrate_BasePosition_X", Me.mPreset.WellPrate(0).base_pos_X)
        ' The order in which keys are written here does not matter to ReadIniFile, which looks
        ' each value up by section and key name. Only the index and key pairing must match.
        Me.file.SetDbl("Preset", "6WellPrate_BasePosition_Y", Me.mPreset.WellPrate(0).base_pos_Y)
        Me.file.SetDbl("Preset", "12WellPrate_BasePosition_X", Me.mPreset.WellPrate(1).base_pos_X)
        Me.file.SetDbl("Preset", "12WellPrate_BasePosition_Y", Me.mPreset.WellPrate(1).base_pos_Y)
        Me.file.SetDbl("Preset", "24WellPrate_BasePosition_X", Me.mPreset.WellPrate(2).base_pos_X)
        Me.file.SetDbl("Preset", "24WellPrate_BasePosition_Y", Me.mPreset.WellPrate(2).base_pos_Y)
        Me.file.SetDbl("Preset", "48WellPrate_BasePosition_X", Me.mPreset.WellPrate(3).base_pos_X)
        Me.file.SetDbl("Preset", "48WellPrate_BasePosition_Y", Me.mPreset.WellPrate(3).base_pos_Y)
        Me.file.SetDbl("Preset", "96WellPrate_BasePosition_X", Me.mPreset.WellPrate(4).base_pos_X)
        Me.file.SetDbl("Preset", "96WellPrate_BasePosition_Y", Me.mPreset.WellPrate(4).base_pos_Y)
        Me.file.SetDbl("Preset", "384WellPrate_BasePosition_X", Me.mPreset.WellPrate(5).base_pos_X)
        Me.file.SetDbl("Preset", "384WellPrate_BasePosition_Y", Me.mPreset.WellPrate(5).base_pos_Y)
        ' Pitch entries use the same index-to-plate mapping as the base positions above. Index 5
        ' is the 384-well plate and is the last entry that ReDim in ReadIniFile creates.
        Me.file.SetDbl("Preset", "6WellPrate_Pitch_X", Me.mPreset.WellPrate(0).pitch_X)
        Me.file.SetDbl("Preset", "6WellPrate_Pitch_Y", Me.mPreset.WellPrate(0).pitch_Y)
        Me.file.SetDbl("Preset", "12WellPrate_Pitch_X", Me.mPreset.WellPrate(1).pitch_X)
        Me.file.SetDbl("Preset", "12WellPrate_Pitch_Y", Me.mPreset.WellPrate(1).pitch_Y)
        Me.file.SetDbl("Preset", "24WellPrate_Pitch_X", Me.mPreset.WellPrate(2).pitch_X)
        Me.file.SetDbl("Preset", "24WellPrate_Pitch_Y", Me.mPreset.WellPrate(2).pitch_Y)
        Me.file.SetDbl("Preset", "48WellPrate_Pitch_X", Me.mPreset.WellPrate(3).pitch_X)
        Me.file.SetDbl("Preset", "48WellPrate_Pitch_Y", Me.mPreset.WellPrate(3).pitch_Y)
        Me.file.SetDbl("Preset", "96WellPrate_Pitch_X", Me.mPreset.WellPrate(4).pitch_X)
        Me.file.SetDbl("Preset", "96WellPrate_Pitch_Y", Me.mPreset.WellPrate(4).pitch_Y)
        Me.file.SetDbl("Preset", "384WellPrate_Pitch_X", Me.mPreset.WellPrate(5).pitch_X)
        ' The last preset key written. A seventh plate size would need a larger ReDim in
        ' ReadIniFile as well as matching read and write lines.
        Me.file.SetDbl("Preset", "384WellPrate_Pitch_Y", Me.mPreset.WellPrate(5).pitch_Y)


    End Sub
#End Region
End Class
