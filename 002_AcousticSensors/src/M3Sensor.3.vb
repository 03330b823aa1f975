' Fills in one descriptor for each sensor setting. Each descriptor records where the value lives
' in the sensor's byte-addressed memory (start Address and ByteCount) and whether it is signed. It
' also holds the units shown to the user, the factor that turns a user entry into a sensor value,
' the allowed range and default, help text, whether the user may see or edit it, its data type and
' its display group. Some of these fields are chosen from ModelFreq, MainFWVersion and
' UltrasonicFWVersion as they stand when the method runs. Several help texts splice in the names
' and units of descriptors filled earlier in the same pass, so the blocks must keep their order.
' Once every descriptor is filled, FormParameterCollection runs as the final step.
Partial Public Class M3Sensor

#Region " M3Sensor Class Parameter Forming Methods "

#Region " M3Sensor Class Form Parameter Structure Collection Methods "

    ''' <summary>
    ''' ModelFreq, MainFWVersion and UltrasonicFWVersion pick ranges, limits and help text here, so
    ''' calling this before they hold the connected sensor's values leaves descriptors that follow
    ''' whatever those fields held. The address spans assigned below do not overlap: IdTag takes
    ''' byte 0, DataCollectionInterval bytes 1 to 3 and DeepSleepTimer bytes 4 and 5, while bytes 68
    ''' to 77, 102 to 106 and 111 are left unassigned. A new parameter must claim an unused span of
    ''' Address plus ByteCount.
    ''' </summary>
    Private Sub InitParameterStructures()
        ' Used only by the Ping Interval block, to turn its bounds into the user-unit range
        ' written into its Comment.
        Dim minDisplay, maxDisplay As Integer
        ' Used only by the last block, to put wording for the model's ping set into its
        ' description.
        Dim pingName As String

        'The variable name is the name in the sensor
        With IdTagPS
            .Name = "IdTag"
            .NameUserFriendly = "ID Tag"
            .NameUserFriendlyExtended = "ID Tag"
            .Address = 0
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Integer"
            ' A factor of 1 means the number the user enters and the number stored in the sensor
            ' are the same.
            .UserToFwFactor = 1
            .Minimum = 1
            .Maximum = MaxSensors
            .DefaultValue = 1
            .Description = .NameUserFriendlyExtended & " is a numeric identifier for the sensor, for the user's convenience only."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            ' The hint is built from Minimum and Maximum, so it reads "1-" followed by MaxSensors
            ' in decimal and changes with either bound.
            .Comment = .Minimum.ToString() & "-" & .Maximum.ToString()
            .ParameterGroup = ""
        End With

        ' Three bytes starting at address 1 span bytes 1 to 3; Maximum 16777215 is 2^24 - 1, the
        ' largest value three unsigned bytes can hold.
        With DataCollectionIntervalPS
            .Name = "DataCollectionInterval"
            .NameUserFriendly = "Data Collection Interval"
            .NameUserFriendlyExtended = "Data Collection Interval"
            .Address = 1
            .ByteCount = 3
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Sec."
            .UserToFwFactor = 1
            .Minimum = 10
            .Maximum = 16777215
            ' A fresh Collection is made on each call, so rerunning this method does not pile up
            ' duplicate entries. Its single member 0 lies below Minimum 10 and is also the
            ' default, so 0 is carried as an extra allowed value rather than by widening the
            ' range.
            .OtherAllowableValues = New Collection
            .OtherAllowableValues.Add(0)
            .DefaultValue = 0
            ' vbCrLf puts the note about 0 on its own line of the help text.
            .Description = "A data record is stored in the Data History at each " & .NameUserFriendlyExtended & " specified." & vbCrLf & "0 disables automatic data collection."
            ' Firmware 26 and later appends the note that Outgoing Message Modes 5 and 6 take over
            ' collection; the same version test gates modes 5 and 6 in the Outgoing Message Mode
            ' block, so the two tests must change together.
            If MainFWVersion >= 26 Then
                .Description = .Description & vbCrLf & "However, if the Outgoing Message Mode is 5 or 6, that overrides this feature and data is collected when the sensor wakes up."
            End If
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 disables automatic data collection"
            .ParameterGroup = ""
        End With

        ' Occupies 32 bytes at addresses 32 to 63. The bounds 32 and 126 span the printable ASCII
        ' codes from space to tilde, and the default 32 is a space.
        With UserDescriptionPS
            .Name = "UserDescription"
            .NameUserFriendly = "User Comment"
            .NameUserFriendlyExtended = "User Comment"
            .Address = 32
            .ByteCount = 32
            .Signed = False
            .UserUnits = "Ascii Characters"
            .UserToFwFactor = 1
            .Minimum = 32
            .Maximum = 126
            .DefaultValue = 32
            .Description = .NameUserFriendlyExtended & " is text that the user specifies, and is stored in the sensor."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "String"
            .Comment = ""
            .ParameterGroup = ""
        End With

        ' One byte at 64, typed "Boolean" with range 0 to 1; the help text gives 0 as the sensor's
        ' default values and 1 as the stored user values.
        With UseParamsFromEEPS
            .Name = "UseParamsFromEE"
            .NameUserFriendly = "Enable User Settings"
            .NameUserFriendlyExtended = "Enable User Settings"
            .Address = 64
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Boolean (0/1)"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 1
            .DefaultValue = 0
            ' The friendly name is wrapped in single quotes inside the help text, as in the
            ' Extended Blanking blocks.
            .Description = "'" & .NameUserFriendlyExtended & "' determines the settings source: 0 for default values, 1 for user selections."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Boolean"
            .Comment = "0=default settings, 1=user settings"
            .ParameterGroup = ""
        End With

        ' The five bits 0 to 4 map to the five causes listed in the help text. Maximum 31 is
        ' binary 11111, every bit set, so any mix of causes fits: low batteries plus a brown-out
        ' is 16 + 8 = 24.
        With ErrorsPS
            .Name = "Errors"
            .NameUserFriendly = "Error(s)"
            .NameUserFriendlyExtended = "Error(s)"
            .Address = 65
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Code"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 31
            .DefaultValue = 0
            .Description = .NameUserFriendlyExtended & " indicates a problem(s) that has occured with the sensor operation, and must be cleared by the user." & vbCrLf & "Bit 0: Setting out of range, default used" & vbCrLf & "Bit 1: Faulty ultrasonic signal " & vbCrLf & "Bit 2: Temperature probe fault" & vbCrLf & "Bit 3: Power supply dip (Brown-out occurred)" & vbCrLf & "Bit 4: Batteries low"
            ' AllowUserEdit is True, in line with the help text's statement that errors are
            ' cleared by the user.
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 indicates no errors"
            .ParameterGroup = ""
        End With

        ' Byte 66, in inches; UserToFwFactor 4 turns inches into sensor units, so a user entry of
        ' 10 in. becomes 40 in the sensor.
        With ExtendedBlanking1PS
            .Name = "ExtendedBlanking1"
            .NameUserFriendly = "Shorter Pings' Extended Blanking"
            .NameUserFriendlyExtended = "Shorter Pings' Extended Blanking"
            .Address = 66
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "in."
            'so, to convert back to a value in the sensor, multiply by 4 samples per inch
            .UserToFwFactor = 4
            .Minimum = 0
            .Maximum = 254
            .DefaultValue = 0
            ' Only the 50 model's text mentions the 1 or 4 cycle transmission; every other
            ' ModelFreq gets the 1 cycle wording.
            If ModelFreq = 50 Then
                .Description = "'" & .NameUserFriendlyExtended & "' can be used to lengthen the distance for which echoes are ignored before the sensor starts processing targets. This setting applies to the ultrasonic transmission of 1 or 4 cycle(s) that attempts to acquire relatively close targets."
            Else
                .Description = "'" & .NameUserFriendlyExtended & "' can be used to lengthen the distance for which echoes are ignored before the sensor starts processing targets. This setting applies to the ultrasonic transmission of 1 cycle that attempts to acquire relatively close targets."
            End If
            .AllowUserEdit = True
            .ShowUser = True
            ' With DataType "Double", quarter-inch entries still land on whole sensor values: 2.25
            ' in. times 4 is 9.
            .DataType = "Double"
            .Comment = "Used to ignore near targets when sensing relatively close targets."
            .ParameterGroup = ""
        End With

        ' Byte 67, the long-ping counterpart of the block above with the same factor of 4: 2.5 in.
        ' entered becomes 10 in the sensor.
        With ExtendedBlanking2PS
            .Name = "ExtendedBlanking2"
            .NameUserFriendly = "Long Pings' Extended Blanking"
            .NameUserFriendlyExtended = "Long Pings' Extended Blanking"
            .Address = 67
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "in."
            'so, to convert back to a value in the sensor, multiply by 4 samples per inch
            .UserToFwFactor = 4
            .Minimum = 0
            .Maximum = 254
            .DefaultValue = 0
            .Description = "'" & .NameUserFriendlyExtended & "' can be used to lengthen the distance for which echoes are ignored before the sensor starts processing targets. This setting applies to the ultrasonic transmission of 10 or more cycles that attempts to acquire relatively distant targets."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Used to ignore near targets when sensing relatively far targets."
            .ParameterGroup = ""
        End With

        ' The ultra-short ping's three switch times take two bytes each, at 15-16, 17-18 and
        ' 19-20, right after its four one-byte thresholds at 11 to 14. They share one factor and
        ' one range and differ only in their defaults.
        With Thresh2TimeMpPS
            .Name = "Thresh2TimeMp"
            .NameUserFriendly = "Threshold #2 Switch Time"
            .NameUserFriendlyExtended = "Ultra-Short Ping Threshold #2 Switch Time"
            .Address = 15
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            ' The same mSec2Timer1Units factor is used by every switch time of all three pings and
            ' by Ping Interval, so changing that constant rescales all of them together.
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh2TimeMpDefaultT1
            .Description = .NameUserFriendlyExtended & " is the time after the start of the ultra-short ping at which Threshold #2 starts to be used, if enabled. "
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 2nd Threshold, Ultra-Short Ping"
            ' ParameterGroup "Thresholds" is set on every threshold and switch time of the three
            ' pings; the other descriptors use either an empty group or "Read Only".
            .ParameterGroup = "Thresholds"
        End With

        With Thresh3TimeMpPS
            .Name = "Thresh3TimeMp"
            .NameUserFriendly = "Threshold #3 Switch Time"
            .NameUserFriendlyExtended = "Ultra-Short Ping Threshold #3 Switch Time"
            .Address = 17
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh3TimeMpDefaultT1
            .Description = .NameUserFriendlyExtended & " is the time after the start of this ultrasonic ping at which Threshold #3 starts to be used, if enabled."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 3rd Threshold, Ultra-Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh4TimeMpPS
            .Name = "Thresh4TimeMp"
            .NameUserFriendly = "Threshold #4 Switch Time"
            .NameUserFriendlyExtended = "Ultra-Short Ping Threshold #4 Switch Time"
            .Address = 19
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh4TimeMpDefaultT1
            .Description = .NameUserFriendlyExtended & " is the time after the start of this ultrasonic ping at which Threshold #4 starts to be used, if enabled."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 4th Threshold, Ultra-Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        ' Threshold #1 has its own lower bound Thresh1Min, while thresholds #2 to #4 share
        ' Thresh234Min; all four use ThreshMax and a factor of 1, so the value entered is the byte
        ' stored.
        With Thresh1MpPS
            .Name = "Thresh1Mp"
            .NameUserFriendly = "Threshold #1"
            .NameUserFriendlyExtended = "Ultra-Short Ping Threshold #1"
            .Address = 11
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh1Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh1MpDefault
            .Description = "Initial Threshold, Ultra-Short Ping"
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "Initial Threshold, Ultra-Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh2MpPS
            .Name = "Thresh2Mp"
            .NameUserFriendly = "Threshold #2"
            .NameUserFriendlyExtended = "Ultra-Short Ping Threshold #2"
            .Address = 12
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh2MpDefault
            ' Pulls the name and units from Thresh2TimeMpPS, which is why the time blocks are
            ' filled before the thresholds. The result reads "Threshold #2 takes effect
            ' 'Ultra-Short Ping Threshold #2 Switch Time' mSec after the start of this ultrasonic
            ' ping."
            .Description = "Threshold #2 takes effect '" & Thresh2TimeMpPS.NameUserFriendlyExtended & "' " & Thresh2TimeMpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "2nd Threshold, Ultra-Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh3MpPS
            .Name = "Thresh3Mp"
            .NameUserFriendly = "Threshold #3"
            .NameUserFriendlyExtended = "Ultra-Short Ping Threshold #3"
            .Address = 13
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh3MpDefault
            ' Same pattern, reading Thresh3TimeMpPS; moving this block above that one would splice
            ' in whatever the time descriptor held before this pass.
            .Description = "Threshold #3 takes effect '" & Thresh3TimeMpPS.NameUserFriendlyExtended & "' " & Thresh3TimeMpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "3rd Threshold, Ultra-Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh4MpPS
            .Name = "Thresh4Mp"
            .NameUserFriendly = "Threshold #4"
            .NameUserFriendlyExtended = "Ultra-Short Ping Threshold #4"
            .Address = 14
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh4MpDefault
            ' Same pattern for Threshold #4, reading Thresh4TimeMpPS.
            .Description = "Threshold #4 takes effect '" & Thresh4TimeMpPS.NameUserFriendlyExtended & "' " & Thresh4TimeMpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "4th Threshold, Ultra-Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        ' Short-ping switch times sit at 25-26, 27-28 and 29-30, after the short-ping thresholds
        ' at 21 to 24, mirroring the ultra-short layout ten bytes higher.
        With Thresh2TimeSpPS
            .Name = "Thresh2TimeSp"
            .NameUserFriendly = "Threshold #2 Switch Time"
            .NameUserFriendlyExtended = "Short Ping Threshold #2 Switch Time"
            .Address = 25
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh2TimeSpDefaultT1
            ' Three texts are possible: the 50 model gets the plain wording, other models get the
            ' temperature-dependent note, and that note is replaced when the firmware test below
            ' passes.
            If ModelFreq <> 50 Then
                .Description = .NameUserFriendlyExtended & " is the time after the start of the short ping at which Threshold #2 starts to be used, if enabled. The Standard Value, if shown, is temperature dependent."
                ' VB evaluates And before Or, so this reads as (150 model with ultrasonic firmware
                ' 24 or later) or (95 model with 11 or later). A 95 model on firmware 11 gets the
                ' extended text; a 150 model on firmware 23 does not.
                If ModelFreq = 150 And UltrasonicFWVersion >= 24 Or ModelFreq = 95 And UltrasonicFWVersion >= 11 Then
                    ' Names ExtendedBlanking1PS, filled earlier in this pass, so the blanking
                    ' block must stay above this one.
                    .Description = .NameUserFriendlyExtended & " is the time after the start of the ping at which Threshold #2 starts to be used, if enabled. The Standard Value, if shown, is temperature dependent. Also, if Standard values are chosen, and a non-zero value for " & ExtendedBlanking1PS.NameUserFriendly & " is chosen, " & .NameUserFriendlyExtended & " is extended accordingly."
                End If
            Else
                .Description = .NameUserFriendlyExtended & " is the time after the start of this ultrasonic ping at which Threshold #2 starts to be used, if enabled."
            End If
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 2nd Threshold, Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh3TimeSpPS
            .Name = "Thresh3TimeSp"
            .NameUserFriendly = "Threshold #3 Switch Time"
            .NameUserFriendlyExtended = "Short Ping Threshold #3 Switch Time"
            .Address = 27
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh3TimeSpDefaultT1
            If ModelFreq <> 50 Then
                .Description = .NameUserFriendlyExtended & " is the time after the start of the short ping at which Threshold #3 starts to be used, if enabled. The Standard Value, if shown, is temperature dependent."
                ' Same grouping as the Threshold #2 test plus a third alternative: any
                ' UltrasonicFWVersion above 150 also selects the extended text. That alternative
                ' is absent from the Threshold #2 block, so a model other than 50 on firmware 151
                ' gets different wording for the two switch times.
                If ModelFreq = 150 And UltrasonicFWVersion >= 24 Or ModelFreq = 95 And UltrasonicFWVersion >= 11 Or UltrasonicFWVersion > 150 Then
                    .Description = .NameUserFriendlyExtended & " is the time after the start of the ping at which Threshold #3 starts to be used, if enabled. The Standard Value, if shown, is temperature dependent. Also, if Standard values are chosen, and a non-zero value for " & ExtendedBlanking1PS.NameUserFriendly & " is chosen, " & .NameUserFriendlyExtended & " is extended accordingly."
                End If
            Else
                .Description = .NameUserFriendlyExtended & " is the time after the start of this ultrasonic ping at which Threshold #3 starts to be used, if enabled."
            End If
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 3rd Threshold, Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        ' Unlike #2 and #3, the short-ping Threshold #4 switch time has one description for every
        ' model and firmware.
        With Thresh4TimeSpPS
            .Name = "Thresh4TimeSp"
            .NameUserFriendly = "Threshold #4 Switch Time"
            .NameUserFriendlyExtended = "Short Ping Threshold #4 Switch Time"
            .Address = 29
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh4TimeSpDefaultT1
            .Description = .NameUserFriendlyExtended & " is the time after the start of this ultrasonic ping at which Threshold #4 starts to be used, if enabled."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 4th Threshold, Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        ' Short-ping thresholds use the same bounds and factor of 1 as the ultra-short ones; only
        ' their addresses and defaults differ.
        With Thresh1SpPS
            .Name = "Thresh1Sp"
            .NameUserFriendly = "Threshold #1"
            .NameUserFriendlyExtended = "Short Ping Threshold #1"
            .Address = 21
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh1Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh1SpDefault
            .Description = "Initial Threshold, Short Ping"
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "Initial Threshold, Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh2SpPS
            .Name = "Thresh2Sp"
            .NameUserFriendly = "Threshold #2"
            .NameUserFriendlyExtended = "Short Ping Threshold #2"
            .Address = 22
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh2SpDefault
            ' Reads Thresh2TimeSpPS, filled above, for the switch time's name and units.
            .Description = "Threshold #2 takes effect '" & Thresh2TimeSpPS.NameUserFriendlyExtended & "' " & Thresh2TimeSpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "2nd Threshold, Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh3SpPS
            .Name = "Thresh3Sp"
            .NameUserFriendly = "Threshold #3"
            .NameUserFriendlyExtended = "Short Ping Threshold #3"
            .Address = 23
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh3SpDefault
            ' Reads Thresh3TimeSpPS in the same way.
            .Description = "Threshold #3 takes effect '" & Thresh3TimeSpPS.NameUserFriendlyExtended & "' " & Thresh3TimeSpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "3rd Threshold, Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh4SpPS
            .Name = "Thresh4Sp"
            .NameUserFriendly = "Threshold #4"
            .NameUserFriendlyExtended = "Short Ping Threshold #4"
            .Address = 24
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh4SpDefault
            ' Reads Thresh4TimeSpPS in the same way.
            .Description = "Threshold #4 takes effect '" & Thresh4TimeSpPS.NameUserFriendlyExtended & "' " & Thresh4TimeSpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "4th Threshold, Short Ping"
            .ParameterGroup = "Thresholds"
        End With

        ' Long-ping switch times sit at 82-83, 84-85 and 86-87, after the long-ping thresholds at
        ' 78 to 81.
        With Thresh2TimeLpPS
            .Name = "Thresh2TimeLp"
            .NameUserFriendly = "Threshold #2 Switch Time"
            .NameUserFriendlyExtended = "Long Ping Threshold #2 Switch Time"
            .Address = 82
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh2TimeLpDefaultT1
            .Description = .NameUserFriendlyExtended & " is the time after the start of this ultrasonic ping at which Threshold #2 starts to be used, if enabled."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 2nd Threshold"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh3TimeLpPS
            .Name = "Thresh3TimeLp"
            .NameUserFriendly = "Threshold #3 Switch Time"
            .NameUserFriendlyExtended = "Long Ping Threshold #3 Switch Time"
            .Address = 84
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh3TimeLpDefaultT1
            .Description = .NameUserFriendlyExtended & " is the time after the start of this ultrasonic ping at which Threshold #3 starts to be used, if enabled."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 3rd Threshold"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh4TimeLpPS
            .Name = "Thresh4TimeLp"
            .NameUserFriendly = "Threshold #4 Switch Time"
            .NameUserFriendlyExtended = "Long Ping Threshold #4 Switch Time"
            .Address = 86
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            .Minimum = ThreshSwitchTimeMinT1
            .Maximum = ThreshSwitchTimeMaxT1
            .DefaultValue = Thresh4TimeLpDefaultT1
            .Description = .NameUserFriendlyExtended & " is the time after the start of this ultrasonic ping at which Threshold #4 starts to be used, if enabled."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Double"
            .Comment = "Time to Switch to 4th Threshold"
            .ParameterGroup = "Thresholds"
        End With

        ' Long-ping thresholds keep the same Thresh1Min, Thresh234Min and ThreshMax bounds as the
        ' other two pings, though the wording of this first one differs.
        With Thresh1LpPS
            .Name = "Thresh1Lp"
            .NameUserFriendly = "Threshold #1"
            .NameUserFriendlyExtended = "Long Ping Threshold #1"
            .Address = 78
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .UserToFwFactor = 1
            .Minimum = Thresh1Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh1LpDefault
            .Description = "Threshold #1 is the initial threshold."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "Initial Threshold"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh2LpPS
            .Name = "Thresh2Lp"
            .NameUserFriendly = "Threshold #2"
            .NameUserFriendlyExtended = "Long Ping Threshold #2"
            .Address = 79
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh2LpDefault
            ' Reads Thresh2TimeLpPS, filled above, for the switch time's name and units.
            .Description = "Threshold #2 takes effect '" & Thresh2TimeLpPS.NameUserFriendlyExtended & "' " & Thresh2TimeLpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "2nd Threshold"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh3LpPS
            .Name = "Thresh3Lp"
            .NameUserFriendly = "Threshold #3"
            .NameUserFriendlyExtended = "Long Ping Threshold #3"
            .Address = 80
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh3LpDefault
            ' Reads Thresh3TimeLpPS in the same way.
            .Description = "Threshold #3 takes effect '" & Thresh3TimeLpPS.NameUserFriendlyExtended & "' " & Thresh3TimeLpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "3rd Threshold"
            .ParameterGroup = "Thresholds"
        End With

        With Thresh4LpPS
            .Name = "Thresh4Lp"
            .NameUserFriendly = "Threshold #4"
            .NameUserFriendlyExtended = "Long Ping Threshold #4"
            .Address = 81
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Volts"
            .Minimum = Thresh234Min
            .Maximum = ThreshMax
            .DefaultValue = Thresh4LpDefault
            ' Reads Thresh4TimeLpPS in the same way.
            .Description = "Threshold #4 takes effect '" & Thresh4TimeLpPS.NameUserFriendlyExtended & "' " & Thresh4TimeLpPS.UserUnits & " after the start of this ultrasonic ping."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "4th Threshold"
            .ParameterGroup = "Thresholds"
        End With

        ' The stored value is a power of two, so 0 to 5 means 1 to 32 samples; for example, 3
        ' averages 2^3 = 8 samples. ShowUser and AllowUserEdit are both False.
        With BoxCarAverageLenPS
            .Name = "BoxCarAverageLen"
            .NameUserFriendly = "Average Length"
            .NameUserFriendlyExtended = "Average Length"
            .Address = 88
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Samples, as a power of 2"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 5
            .DefaultValue = 0
            .Description = "Average Length"
            .AllowUserEdit = False
            .ShowUser = False
            .DataType = "Integer"
            .Comment = "2 Raised to this Power = the Number of Samples in the Average"
            .ParameterGroup = ""
        End With

        ' Range 1 to 254 consecutive empty samples with a default of 4; like Average Length, it is
        ' hidden and not editable.
        With NoEchoTimeoutPS
            .Name = "NoEchoTimeout"
            .NameUserFriendly = "No Echo Time Out"
            .NameUserFriendlyExtended = "No Echo Time Out"
            .Address = 89
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Samples"
            .UserToFwFactor = 1
            .Minimum = 1
            .Maximum = 254
            .DefaultValue = 4
            .Description = .NameUserFriendlyExtended & " is the number of consecutive samples with no echo required to declare no target is present."
            .AllowUserEdit = False
            .ShowUser = False
            .DataType = "Integer"
            .Comment = "The number of consecutive samples with no echo required to declare no target is present."
            .ParameterGroup = ""
        End With

        ' 0 selects low gain and 1 high gain; the short ping defaults to low gain, while the long
        ' ping below defaults to high.
        With GainControlSPPS
            .Name = "GainControlSP"
            .NameUserFriendly = "Gain Control, Short Ping"
            .NameUserFriendlyExtended = "Gain Control, Short Ping"
            .Address = 90
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Boolean (0/1)"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 1
            .DefaultValue = 0
            .Description = .NameUserFriendlyExtended & " is the electronic gain for the Short Ultrasonic Ping, which detects close targets; 0 for Low Gain, 1 for High Gain."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 for Low Gain, 1 for High Gain"
            .ParameterGroup = ""
        End With

        With GainControlLPPS
            .Name = "GainControlLP"
            .NameUserFriendly = "Gain Control, Long Ping"
            .NameUserFriendlyExtended = "Gain Control, Long Ping"
            .Address = 91
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Boolean (0/1)"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 1
            .DefaultValue = 1
            .Description = .NameUserFriendlyExtended & " is the electronics gain for the Long Ultrasonic Ping, which detects farther targets; 0 for Low Gain, 1 for High Gain."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 for Low Gain, 1 for High Gain"
            .ParameterGroup = ""
        End With

        ' Minimum and Maximum are both 0, so 0 is the only in-range value. The descriptor is
        ' neither shown nor editable, and its description uses .Name rather than a friendly name.
        With GainSwitchDistancePS
            .Name = "GainSwitchDistance"
            .NameUserFriendly = "Gain Switch Distance"
            .NameUserFriendlyExtended = "Gain Switch Distance"
            .Address = 92
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "in."
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 0
            .DefaultValue = 0
            .Description = .Name & " is the distance at which the gain switches from low to high."
            .AllowUserEdit = False
            .ShowUser = False
            .DataType = "Double"
            .Comment = "1/128"" units"
            .ParameterGroup = ""
        End With

        ' Pairs with the next block: 1 makes the sensor use the Manual Temperature, 0 its own
        ' thermometer.
        With PresetTemperatureEnablePS
            .Name = "PresetTemperatureEnable"
            .NameUserFriendly = "Manual Temperature Enabled"
            .NameUserFriendlyExtended = "Manual Temperature Enabled"
            .Address = 94
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Boolean (0/1)"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 1
            .DefaultValue = 0
            ' vbCrLf breaks put the meanings of 1 and 0 on separate lines of the help text.
            .Description = .NameUserFriendlyExtended & " is used to enable or disable the use of a user-selected ""Manual"" Temperature to determine the Speed of Sound." & vbCrLf & "1 enables the Manual Temperature." & vbCrLf & "0 disables the Manual Temperature and causes the sensor's internal thermometer to be used."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 to Use the Thermometer, 1 to Enable Manual Temperature"
            .ParameterGroup = ""
        End With

        ' Its description names the enable flag through PresetTemperatureEnablePS, so that block
        ' must come first; the range 18 to 247 and default 119 are used as given.
        With PresetTemperaturePS
            .Name = "PresetTemperature"
            .NameUserFriendly = "Manual Temperature"
            .NameUserFriendlyExtended = "Manual Temperature"
            .Address = 95
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Deg. C"
            .UserToFwFactor = 1
            .Minimum = 18
            .Maximum = 247
            .DefaultValue = 119
            .Description = .NameUserFriendlyExtended & " is an optionally enabled (see " & PresetTemperatureEnablePS.NameUserFriendlyExtended & ") temperature, used in determining the speed of sound."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = ""
            .ParameterGroup = ""
        End With

        ' Four bytes at 96 to 99. The 50 model gets limits 60000 to 500000 with default 75000;
        ' every other model gets 80000 to 2000000 with default 200000.
        With PingIntervalPS
            .Name = "PingInterval"
            .NameUserFriendly = "Ping Interval"
            .NameUserFriendlyExtended = "Ping Interval"
            .Address = 96
            .ByteCount = 4
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "mSec"
            .UserToFwFactor = mSec2Timer1Units
            If ModelFreq = 50 Then
                .Minimum = 60000
                .Maximum = 500000
                .DefaultValue = 75000
            Else
                .Minimum = 80000
                .Maximum = 2000000
                .DefaultValue = 200000
            End If
            .Description = .NameUserFriendlyExtended & " is the time between ultrasonic pings when acquiring one range."
            .AllowUserEdit = True
            .ShowUser = True
            ' Dividing the bounds by UserToFwFactor expresses them in mSec, so Minimum and Maximum
            ' here are in sensor units. CInt rounds to the nearest whole number, sending halves to
            ' the even neighbour.
            minDisplay = CInt(.Minimum / .UserToFwFactor)
            maxDisplay = CInt(.Maximum / .UserToFwFactor)
            .DataType = "Integer"
            ' The hint shows the converted range as "min - max", not the raw sensor-unit bounds.
            .Comment = minDisplay.ToString() & " - " & maxDisplay.ToString()
            .ParameterGroup = ""
        End With

        ' Short-ping enable flag at byte 100, defaulting to 1 so close-target detection starts on.
        With UseShortPingPS
            .Name = "UseShortPing"
            .NameUserFriendly = "Enable Minimum Distance Processing"
            .NameUserFriendlyExtended = "Enable Minimum Distance Processing"
            .Address = 100
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Boolean (0/1)"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 1
            .DefaultValue = 1
            ' MaxRangeSPIn is concatenated with &, so whatever number it holds appears as text in
            ' the help.
            .Description = .NameUserFriendlyExtended & " is used to enable or disable the use of the short ultrasonic ping which detects targets closer than " & MaxRangeSPIn & " inches." & vbCrLf & "0 disables closer target detection." & vbCrLf & "1 enables target detection to the minimum."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 to disable closer target detection, 1 enables target detection to the minimum."
            .ParameterGroup = ""
        End With

        ' Cycle count for the diagnostic waveform only, at byte 109; 1 to 20 cycles with a default
        ' of 10.
        With WaveformTransmitCyclesPS
            .Name = "WaveformTransmitCycles"
            .NameUserFriendly = "Ultrasonic Waveform Cycles"
            .NameUserFriendlyExtended = "Ultrasonic Waveform Cycles"
            .Address = 109
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Cycles"
            .UserToFwFactor = 1
            .Minimum = 1
            .Maximum = 20
            .DefaultValue = 10
            .Description = .NameUserFriendlyExtended & " is the number of ultrasonic cycles to transmit when obtaining a waveform for diagnostics."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = ""
            .ParameterGroup = ""
        End With

        ' Gain for the diagnostic waveform at byte 110, defaulting to 1 (high gain).
        With WaveformGainPS
            .Name = "WaveformGain"
            .NameUserFriendly = "Waveform Gain"
            .NameUserFriendlyExtended = "Waveform Gain"
            .Address = 110
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Boolean (0/1)"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 1
            .DefaultValue = 1
            .Description = .NameUserFriendlyExtended & " is the electronics gain for obtaining a diagnostic waveform." & vbCrLf & "0 is for low gain, 1 is for high gain."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 for low gain, 1 for high gain"
            .ParameterGroup = ""
        End With

        ' Signed two bytes at 112-113, so negative calibrations are allowed. It is one of four
        ' blocks grouped "Read Only", and it is hidden and not editable.
        With RangeCalPS
            .Name = "RangeCal"
            .NameUserFriendly = "Range Cal"
            .NameUserFriendlyExtended = "Range Cal"
            .Address = 112
            .ByteCount = 2
            .Signed = True 'Signed decimal number, limited by the number of bytes
            .UserUnits = "1/2 uSec"
            .UserToFwFactor = 1
            .Minimum = RangeCalMin
            .Maximum = RangeCalMax
            .DefaultValue = RangeCalDefault
            .Description = "Timer 1 units to add to the capture time to calibrate range. This also compensatesfor the distance from the nose of the sensor to the transducer face."
            .AllowUserEdit = False
            .ShowUser = False
            .DataType = "Integer"
            .Comment = ""
            .ParameterGroup = "Read Only"
        End With

        ' Signed one byte at 114. Per the Comment, each unit is .587085 Deg C, so the default 5
        ' shifts the reading by about 2.94 Deg C (5 × 0.587085 = 2.935425).
        With TemperatureCalPS
            .Name = "TemperatureCal"
            .NameUserFriendly = "Temperature Cal"
            .NameUserFriendlyExtended = "Temperature Cal"
            .Address = 114
            .ByteCount = 1
            .Signed = True 'Signed decimal number, limited by the number of bytes
            .UserUnits = "A2D Units"
            .UserToFwFactor = 1
            .Minimum = TemperatureCalMin
            .Maximum = TemperatureCalMax
            .DefaultValue = 5
            .Description = "This is added to the a/d temperature reading to cal the temperature"
            .AllowUserEdit = False
            .ShowUser = False
            .DataType = "Integer"
            .Comment = ".587085 Deg C per bit"
            .ParameterGroup = "Read Only"
        End With

        ' Four bytes at 115-118. It and Hour Sleep Value are the only two descriptors here that
        ' are shown but not editable.
        With SerialNumberPS
            .Name = "SerialNumber"
            .NameUserFriendly = "Serial Number"
            .NameUserFriendlyExtended = "Serial Number"
            .Address = 115
            .ByteCount = 4
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = ""
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = Integer.MaxValue
            .DefaultValue = 0
            .Description = ""
            .AllowUserEdit = False
            .ShowUser = True
            .DataType = "Integer"
            .Comment = ""
            .ParameterGroup = "Read Only"
        End With

        ' UserToFwFactor 0.48828125 equals 1 / 2.048, so one sensor count is 2.048 seconds, the
        ' resolution the help text states; a 20.48 s entry becomes 10 counts.
        With DeepSleepTimerPS
            .Name = "DeepSleepTimer"
            .NameUserFriendly = "Deep Sleep Timer"
            .NameUserFriendlyExtended = "Deep Sleep Timer"
            .Address = 4
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Sec."
            .UserToFwFactor = 0.48828125
            .Minimum = 6
            ' Firmware 32 and later raises Maximum from 43200 to 65000; both fit the two unsigned
            ' bytes at 4-5, whose limit is 65535.
            If MainFWVersion >= 32 Then
                .Maximum = 65000
            Else
                .Maximum = 43200
            End If
            ' As with Data Collection Interval, 0 sits below Minimum 6 and is added as the single
            ' extra allowed value, here meaning no deep sleep; the default is 0.
            .OtherAllowableValues = New Collection
            .OtherAllowableValues.Add(0)
            .DefaultValue = 0
            .Description = .NameUserFriendlyExtended & " determines how long the sensor will wait to check for radio messages. It serves to conserve battery life. The resolution is 2.048 seconds."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 for no deep sleep"
            .ParameterGroup = ""
        End With

        ' Same 2.048 s count as Deep Sleep Timer, stored in two bytes at 6-7. The rule that it be
        ' shorter than a non-zero Deep Sleep Timer lives only in the help and Comment text, not in
        ' these bounds.
        With AwakeTimerPS
            .Name = "AwakeTimer"
            .NameUserFriendly = "Awake Timer"
            .NameUserFriendlyExtended = "Awake Timer"
            .Address = 6
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Sec."
            .UserToFwFactor = 0.48828125
            .Minimum = 6
            .Maximum = 293
            .DefaultValue = 15
            ' Reads DeepSleepTimerPS's name three times, so that block must stay above this one.
            .Description = .NameUserFriendlyExtended & " is the amount of time the sensor stays awake after a deep sleep." & vbCrLf & "The resolution is 2.048 seconds." & vbCrLf & "If the " & DeepSleepTimerPS.NameUserFriendlyExtended & " is non-zero, the " & .NameUserFriendlyExtended & " must be less than the " & DeepSleepTimerPS.NameUserFriendlyExtended & ". Values entered on this screen for this parameter are in seconds."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "Less than the Deep Sleep Timer (except 0)."
            .ParameterGroup = ""
        End With

        ' One byte at 8; firmware below 26 allows modes 0 to 4, and 26 or later allows 0 to 6.
        With OutgoingMessageModePS
            .Name = "OutgoingMessageMode"
            .NameUserFriendly = "Outgoing Message Mode"
            .NameUserFriendlyExtended = "Outgoing Message Mode"
            .Address = 8
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Code"
            .UserToFwFactor = 1
            .Minimum = 0
            If MainFWVersion < 26 Then
                .Maximum = 4
            Else
                .Maximum = 6
            End If
            .DefaultValue = 0
            ' vbCrLf places each mode on its own line of the help text.
            .Description = .NameUserFriendlyExtended & " controls messages that are automatically sent by the sensor after it wakes from deep sleep. Outgoing Messages do not occur when the Deep Sleep Timer is zero." & vbCrLf & "Command 1 messages contain up to 8 records of data which have been stored in the sensor." & vbCrLf & "0 – Off (no automatic messages sent)" & vbCrLf & "1 – Send Command 1 message" & vbCrLf & "2 – Send Command 1 message, wait ½ of the awake period and resend the same message." & vbCrLf & "3 – Send Command 1 message. If acknowledgement is not received by ½ of the awake period, then resend the same message." & vbCrLf & "4 – Send Acknowledge message indicating that the sensor has just awoken from deep sleep."
            ' Uses the same version cut-off as Maximum above, so the listed modes match the
            ' allowed range: firmware 25 lists and allows 0 to 4, firmware 26 lists and allows 0
            ' to 6.
            If MainFWVersion >= 26 Then
                .Description = .Description & vbCrLf & "5 – Acquire and store a data sample, then send Command 1 message. This disables the Data Collection Interval." & vbCrLf & "6 – Acquire and store a data sample, then send Command 1 message, wait ½ of an awake period and resend the same message. This disables the Data Collection Interval."
            End If
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = ""
            .ParameterGroup = ""
        End With

        ' Hidden, non-editable byte at 31, between the short-ping switch times and User Comment.
        With DataCollectionCalPS
            .Name = "DataCollectionCal"
            .NameUserFriendly = "Data Collection Calibration"
            .NameUserFriendlyExtended = "Data Collection Calibration"
            .Address = 31
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = ""
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 20
            .DefaultValue = 10
            .Description = "Internal use"
            .AllowUserEdit = False
            .ShowUser = False
            .DataType = "Integer"
            .Comment = ""
            .ParameterGroup = ""
        End With

        ' Two bytes at 119-120, shown but not editable and grouped "Read Only"; range 1551 to 2143
        ' with default 1800.
        With HourSleepValuePS
            .Name = "HourSleepValue"
            .NameUserFriendly = "1 Hr. Sleep Value"
            .NameUserFriendlyExtended = "1 Hr. Sleep Value"
            .Address = 119
            .ByteCount = 2
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = ""
            .UserToFwFactor = 1
            .Minimum = 1551
            .Maximum = 2143
            .DefaultValue = 1800
            .Description = ""
            .AllowUserEdit = False
            .ShowUser = True
            .DataType = "Integer"
            .Comment = ""
            .ParameterGroup = "Read Only"
        End With

        ' Byte 101; the 1 to 8 range matches the "up to 8 records" that the Outgoing Message Mode
        ' text gives for a Command 1 message.
        With AutoSendRecordsPS
            .Name = "AutoSendRecords"
            .NameUserFriendly = "Outgoing Message Records"
            .NameUserFriendlyExtended = "Outgoing Message Records"
            .Address = 101
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Quantity"
            .UserToFwFactor = 1
            .Minimum = 1
            .Maximum = 8
            .DefaultValue = 6
            .Description = .NameUserFriendlyExtended & " is the number of data " & vbCrLf & "records that are sent in an automatic outgoing message."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = ""
            .ParameterGroup = ""
        End With

        ' Range 4 to 254, plus 0 as the extra allowed value and default, which the Comment says
        ' turns the feature off; values 1 to 3 fall outside both.
        With CommFailBootPS
            .Name = "CommFailBoot"
            .NameUserFriendly = "Zigbee Failures Boot"
            .NameUserFriendlyExtended = "Zigbee Failures Boot"
            .Address = 9
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Quantity"
            .UserToFwFactor = 1
            .Minimum = 4
            .Maximum = 254
            .OtherAllowableValues = New Collection
            .OtherAllowableValues.Add(0)
            .DefaultValue = 0
            .Description = .NameUserFriendlyExtended & " is a number of consecutive awake periods where communication could not be established with the gateway. After that, the sensor is restarted."
            .AllowUserEdit = True
            .ShowUser = True
            .DataType = "Integer"
            .Comment = "0 turns off this feature"
            .ParameterGroup = ""
        End With

        ' Signed two bytes at 107-108 with range -12960 to 12960; the default -1 is the never-set
        ' marker named in the Comment.
        With SleepCalPS
            .Name = "SleepCal"
            .NameUserFriendly = "Sleep Cal"
            .NameUserFriendlyExtended = "Sleep Cal"
            .Address = 107
            .ByteCount = 2
            .Signed = True 'Signed decimal number, limited by the number of bytes
            .UserUnits = "Sec."
            .UserToFwFactor = 1
            .Minimum = -12960
            .Maximum = 12960
            .DefaultValue = -1
            .Description = .NameUserFriendlyExtended & " is the number of seconds added to 86400 seconds (24 hrs) in order to achieve a deep sleep time of 86400 sec."
            ' The only descriptor here that is editable while ShowUser is False.
            .AllowUserEdit = True
            .ShowUser = False
            .DataType = "Integer"
            .Comment = "-1 indicates this has never been set."
            .ParameterGroup = ""
        End With

        ' Byte 10; the 50 model's names and text cover both the short and ultra-short pings, while
        ' other models cover only the short ping.
        With UseSpMpThreshFromEEPS
            .Name = "UseSpMpThreshFromEE"
            If ModelFreq = 50 Then
                .NameUserFriendly = "Short and Ultra-Short Pings' Threshold Settings' Source"
                .NameUserFriendlyExtended = "Short and Ultra-Short Pings' Threshold Settings' Source"
            Else
                .NameUserFriendly = "Short Ping's Threshold Settings' Source"
                .NameUserFriendlyExtended = "Short Ping's Threshold Settings' Source"
            End If
            .Address = 10
            .ByteCount = 1
            .Signed = False 'Decimal number, limited by the number of bytes
            .UserUnits = "Boolean (0/1)"
            .UserToFwFactor = 1
            .Minimum = 0
            .Maximum = 1
            .DefaultValue = 0
            ' pingName is chosen here and spliced into the description, giving "short and
            ' ultra-short pings" for the 50 model and "short ping" for the rest.
            If ModelFreq = 50 Then
                pingName = "short and ultra-short pings"
            Else
                pingName = "short ping"
            End If
            ' Only the 50 model's text adds that one source choice governs both pings' thresholds.
            If ModelFreq = 50 Then
                .Description = "These radio buttons are used to select the source of thresholds for the " & pingName & "." & vbCrLf & "The thresholds can either be the built in Standard values, or be user-selected values which are stored in the sensor's non-volatile memory. Selecting a source for one ping affects both the Short and Ultra-Short pings' thresholds source."
            Else
                .Description = "These radio buttons are used to select the source of thresholds for the " & pingName & "." & vbCrLf & "The thresholds can either be the built in Standard values, or be user-selected values which are stored in the sensor's non-volatile memory."
            End If
            .AllowUserEdit = True
            .ShowUser = True
            ' Typed "Boolean" like Enable User Settings, while other 0/1 flags such as the gain
            ' controls are typed "Integer".
            .DataType = "Boolean"
            .Comment = "Enable shorter ping thresholds to come from non-volatile memory"
            .ParameterGroup = ""
        End With

        ' Runs only after every descriptor above has been filled, so it sees the final values from
        ' this pass.
        FormParameterCollection()
    End Sub

#End Region

#End Region

End Class
