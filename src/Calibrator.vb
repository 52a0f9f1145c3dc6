''' <summary>
''' Defines the shared base for calibrator drivers and the value types that carry a reading from
''' device data to display text. A subclass sets the owner form, event log and display fields,
''' reports status through the two abstract members, and logs through the Event, Error and Exception
''' helpers. Those helpers drop a message silently unless the form's settings enable event logging
''' and a log control is attached. TryParseActivityUnits fills a structGallavikDataPacket with the
''' raw text and two structValueWithUnits: one as reported, and one rescaled to a common prefix for
''' each unit family. The str functions then format the packet for display.
''' </summary>
Public MustInherit Class classCalibrator


#Region "classCalibrator - properties"
    Public state_type As enumCalibratorType
    Public state_formmain As formMain
    Public state_eventlog As controlEventLog
    Public state_display As controlCalibratorInterface
    Public state_active As Boolean
    Protected state_lastpacket As structGallavikDataPacket
    Protected state_threadWorker As System.ComponentModel.BackgroundWorker
#End Region

#Region "object lifetime"
    Sub New()
        state_active = False
        ' Starts the packet as not ok, so its str functions return BadPacket until a subclass
        ' fills in a reading.
        state_lastpacket.reset()
    End Sub
#End Region

#Region "class functions - comms"
    Protected Sub debugMessageOutput(ByVal message As String)
        If (state_formmain Is Nothing) Then : Exit Sub : End If
        Dim ds_extended = state_formmain.state_settings.state_debug_extended
    End Sub
    Protected Sub debugMessageEvent(ByVal message As String)
        ' Event id 1000 is the default when a caller gives none; subclasses pass their own ids,
        ' such as EID_PORTOPENFAIL.
        debugMessageEvent(message, 1000)
    End Sub
    Protected Sub debugMessageEvent(ByVal message As String, ByVal eid As Integer)
        ' Three guards in order: no owner form, logging switched off in settings, or no log
        ' control; any of them discards the message without error.
        If (state_formmain Is Nothing) Then : Exit Sub : End If
        Dim ds_eventlog = state_formmain.state_settings.state_debug_eventlog
        If ds_eventlog = False Then : Exit Sub : End If
        If (state_eventlog Is Nothing) Then : Exit Sub : End If
        state_eventlog.eventsTSafeMessage(message, eid)
    End Sub
    Protected Sub debugMessageError(ByVal message As String)
        debugMessageError(message, 1000)
    End Sub
    Protected Sub debugMessageError(ByVal message As String, ByVal eid As Integer)
        If (state_formmain Is Nothing) Then : Exit Sub : End If
        Dim ds_eventlog = state_formmain.state_settings.state_debug_eventlog
        If ds_eventlog = False Then : Exit Sub : End If
        If (state_eventlog Is Nothing) Then : Exit Sub : End If
        state_eventlog.eventsTSafeError(message, eid)
    End Sub
    Protected Sub debugMessageException(ByVal name As String, ByVal ex As Exception)
        If (state_formmain Is Nothing) Then : Exit Sub : End If
        Dim ds_eventlog = state_formmain.state_settings.state_debug_eventlog
        If ds_eventlog = False Then : Exit Sub : End If
        If (state_eventlog Is Nothing) Then : Exit Sub : End If
        state_eventlog.eventsTSafeException(name, ex)
    End Sub

#End Region

    'provide an overview of the connections state of this calibrator
    Public MustOverride Function calibratorConnectionStatus() As String

    'test whether is calibrator is connected to whatever it's connected to
    Public MustOverride Function IsConnected() As Boolean


End Class

Public Structure structGallavikEventArgs
    Public event_code As enumGallavikEventCode
    Public event_message As String
    Public event_payload As Object
    Sub New(ByVal code As enumGallavikEventCode)
        event_code = code
        event_message = ""
        event_payload = Nothing
    End Sub
    Sub New(ByVal code As enumGallavikEventCode, ByVal message As String)
        event_code = code
        event_message = message
        event_payload = Nothing
    End Sub
    ''' <summary>
    ''' Payload overload marks the event as a new reading. A structGallavikDataPacket passed here is
    ''' boxed into Object, which copies it, so handlers get a snapshot that later polls do not
    ''' change.
    ''' </summary>
    Sub New(ByVal payload As Object)
        event_code = enumGallavikEventCode.NewReading
        event_message = "DataPacket"
        event_payload = payload
    End Sub
End Structure

Public Structure structValueWithUnits
    ''' <summary>
    ''' strUnits indexes this string with the enumUnitPrefix value, so the enum's numbers must line
    ''' up with these character positions; the space stands for no prefix, and Trim removes it.
    ''' </summary>
    Private Const unitprefix_values As String = "yzafpnµm kMGTPEZY"
    Public value As Double
    Public unitscale As enumUnitPrefix
    Public unitpostfix As String
    Public status As enumValueStatus
    Public Sub reset()
        status = enumValueStatus.Reset
        value = 0
        unitscale = enumUnitPrefix.unitary
        unitpostfix = ""
    End Sub
    ''' <summary>
    ''' Units are returned only for status OK; Reset, Overrange and UnknownUnit give an empty
    ''' string, so an over-range reading prints its number with no unit.
    ''' </summary>
    Public Function strUnits() As String
        Select Case status
            Case enumValueStatus.OK
                Return unitprefix_values.Substring(unitscale, 1).Trim() & unitpostfix
        End Select
        Return ""
    End Function
End Structure

''' <summary>
''' One reading: when it was taken, the raw activity and unit text as received, the isotope name,
''' and the reported and normalised values; ok gates every str function.
''' </summary>
Public Structure structGallavikDataPacket
    Public ok As Boolean
    Public datestamp As Date
    Public calibrator As String
    Public value_original As structValueWithUnits
    Public value_normalised As structValueWithUnits
    Public isotope As String
    Public raw_activity As String
    Public raw_units As String
    Public Sub reset()
        ok = False
        datestamp = #1/1/2009#
        calibrator = ""
        value_original.reset()
        value_normalised.reset()
        isotope = ""
    End Sub
    Public Function strRaw() As String
        If (ok = False) Then : Return "BadPacket" : End If
        Return "[" & Me.raw_activity & " " & Me.raw_units & " of " & Me.isotope & "]"
    End Function
    Public Function strUnitsOriginalParsed() As String
        If (ok = False) Then : Return "BadPacket" : End If
        Return Me.value_original.strUnits()
    End Function
    Public Function strOriginalParsed() As String
        If (ok = False) Then : Return "BadPacket" : End If
        Return Me.value_original.value & " " & Me.value_original.strUnits()
    End Function
    Public Function strUnitsNormalisedParsed() As String
        If (ok = False) Then : Return "BadPacket" : End If
        Return Me.value_normalised.strUnits()
    End Function
    Public Function strNormalisedParsed() As String
        If (ok = False) Then : Return "BadPacket" : End If
        Return Me.value_normalised.value & " " & Me.value_normalised.strUnits()
    End Function
    ''' <summary>
    ''' The float becomes text via ToString, and the unit code becomes its decimal digits, so unit 3
    ''' arrives as "3" and matches the Select below. ToString and Double.Parse both use the current
    ''' culture, so the number round-trips.
    ''' </summary>
    Public Sub TryParseActivityUnits(ByVal activity As Single, ByVal unit As Integer)
        TryParseActivityUnits(activity.ToString(), unit.ToString())
    End Sub
    ''' <summary>
    ''' The original value keeps the device's prefix. The normalised value is rescaled to milli for
    ''' Ci and V and to kilo for Bq, so readings in one family compare directly. Any exception, such
    ''' as from an empty or non-numeric activity, resets both values to status Reset.
    ''' </summary>
    Public Sub TryParseActivityUnits(ByVal activity As String, ByVal units As String)
        Try
            Me.raw_activity = activity
            Me.raw_units = units
            ' Both values are reset first so that a previous reading's scale or status cannot
            ' carry into this one on any early exit.
            Me.value_normalised.reset()
            Me.value_original.reset()
            activity.Trim()
            ' A leading minus is stripped and applied after parsing: "-3.2" parses as 3.2 and then
            ' becomes -3.2. An empty string makes Substring throw and lands in the Catch.
            If (activity.Substring(0, 1) = "-") Then
                activity = activity.Substring(1, activity.Length - 1)
                activity.Trim()
                Me.value_original.value = Double.Parse(activity)
                Me.value_original.value = Me.value_original.value * -1
            Else
                Me.value_original.value = Double.Parse(activity)
            End If
            Select Case units
                ' Code 0 keeps the parsed number but leaves the unit fields reset, and with status
                ' Overrange strUnits yields nothing.
                Case "0"
                    Me.value_original.status = enumValueStatus.Overrange
                    Me.value_normalised.status = enumValueStatus.Overrange
                    Exit Sub
                ' Micro to milli divides by 1000, so 2500 micro-Ci becomes 2.5 milli-Ci.
                Case "1"
                    Me.value_original.unitscale = enumUnitPrefix.micro
                    Me.value_original.unitpostfix = "Ci"
                    Me.value_normalised.value = Me.value_original.value / 1000
                    Me.value_normalised.unitscale = enumUnitPrefix.milli
                    Me.value_normalised.unitpostfix = Me.value_original.unitpostfix
                    Me.value_normalised.status = enumValueStatus.OK
                    Me.value_original.status = enumValueStatus.OK
                    Exit Sub
                Case "2"
                    Me.value_original.unitscale = enumUnitPrefix.milli
                    Me.value_original.unitpostfix = "Ci"
                    Me.value_normalised.value = Me.value_original.value
                    Me.value_normalised.unitscale = enumUnitPrefix.milli
                    Me.value_normalised.unitpostfix = Me.value_original.unitpostfix
                    Me.value_normalised.status = enumValueStatus.OK
                    Me.value_original.status = enumValueStatus.OK
                    Exit Sub
                Case "3"
                    Me.value_original.unitscale = enumUnitPrefix.unitary
                    Me.value_original.unitpostfix = "Ci"
                    Me.value_normalised.value = Me.value_original.value * 1000
                    Me.value_normalised.unitscale = enumUnitPrefix.milli
                    Me.value_normalised.unitpostfix = Me.value_original.unitpostfix
                    Me.value_normalised.status = enumValueStatus.OK
                    Me.value_original.status = enumValueStatus.OK
                    Exit Sub
                Case "4"
                    Me.value_original.unitscale = enumUnitPrefix.kilo
                    Me.value_original.unitpostfix = "Bq"
                    Me.value_normalised.value = Me.value_original.value
                    Me.value_normalised.unitscale = enumUnitPrefix.kilo
                    Me.value_normalised.unitpostfix = Me.value_original.unitpostfix
                    Me.value_normalised.status = enumValueStatus.OK
                    Me.value_original.status = enumValueStatus.OK
                    Exit Sub
                ' Mega and giga Bq scale up to kilo, so 0.5 GBq gives 0.5 * 1000000 = 500000 kBq.
                Case "5"
                    Me.value_original.unitscale = enumUnitPrefix.mega
                    Me.value_original.unitpostfix = "Bq"
                    Me.value_normalised.value = Me.value_original.value * 1000
                    Me.value_normalised.unitscale = enumUnitPrefix.kilo
                    Me.value_normalised.unitpostfix = Me.value_original.unitpostfix
                    Me.value_normalised.status = enumValueStatus.OK
                    Me.value_original.status = enumValueStatus.OK
                    Exit Sub
                Case "6"
                    Me.value_original.unitscale = enumUnitPrefix.giga
                    Me.value_original.unitpostfix = "Bq"
                    Me.value_normalised.value = Me.value_original.value * 1000000
                    Me.value_normalised.unitscale = enumUnitPrefix.kilo
                    Me.value_normalised.unitpostfix = Me.value_original.unitpostfix
                    Me.value_normalised.status = enumValueStatus.OK
                    Me.value_original.status = enumValueStatus.OK
                    Exit Sub
                Case "7"
                    Me.value_original.unitscale = enumUnitPrefix.milli
                    Me.value_original.unitpostfix = "V"
                    Me.value_normalised.value = Me.value_original.value
                    Me.value_normalised.unitscale = enumUnitPrefix.milli
                    Me.value_normalised.unitpostfix = Me.value_original.unitpostfix
                    Me.value_normalised.status = enumValueStatus.OK
                    Me.value_original.status = enumValueStatus.OK
                    Exit Sub
                Case "8"
                    Me.value_original.unitscale = enumUnitPrefix.unitary
                    Me.value_original.unitpostfix = "V"
                    Me.value_normalised.value = Me.value_original.value * 1000
                    Me.value_normalised.unitscale = enumUnitPrefix.milli
                    Me.value_normalised.unitpostfix = Me.value_original.unitpostfix
                    Me.value_normalised.status = enumValueStatus.OK
                    Me.value_original.status = enumValueStatus.OK
                    Exit Sub
            End Select
            ' Any unit code outside 0 to 8 reaches here; the parsed number stays, but both
            ' statuses say UnknownUnit, so no units are printed.
            Me.value_original.status = enumValueStatus.UnknownUnit
            Me.value_normalised.status = enumValueStatus.UnknownUnit
        Catch ex As Exception
            ' raw_activity and raw_units were already stored above, so strRaw still shows the
            ' input that failed.
            Me.value_normalised.reset()
            Me.value_original.reset()
        End Try
    End Sub
End Structure
