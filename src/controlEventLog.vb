''' <summary>
''' A control that keeps a bounded, newest-first list of log events and shows it in a list view
''' filtered by event type, with a detail inspector pane that can be collapsed. Other threads call
''' the public eventsTSafe methods, which queue an action through BeginInvoke so that
''' eventsProcessAction runs on the control's own thread and sends it to the add, clear or
''' inspector-colour routines. Each add stores the event at the front of state_events and inserts a
''' row at the top of the list view, dropping the oldest entry once MaxEvents is reached. Changing
''' the filter rebuilds the rows from state_events, and selecting a row fills the inspector.
''' </summary>
Public Class controlEventLog


#Region "Public Constants"

    ' *** FILTER
    Public Const FILTER_ALLITEMS As Integer = -1

    ' *** UID
    Public Const UID_NOUNIT As Integer = -1

    ' *** EVENT IDs
    Public Const EID_MESSAGE As Integer = 1000
    ''' <summary>
    ''' These are the default event IDs used by eventsTSafeError and eventsAddException; the eid
    ''' overloads let callers pass any other number.
    ''' </summary>
    Public Const EID_ERROR As Integer = 2000
    Public Const EID_WARNING As Integer = 3000
    Public Const EID_EXCEPTION As Integer = 4000

#End Region


#Region "Private State"

    ' Event Items
    Private state_events As ArrayList

    ' Event Limit
    Private state_maxevents As Integer

    ' Lock TabList (forces single select)
    Private state_locklist As Boolean

    ' Debug Switch
    Private state_debug As Boolean

    ' Inspector Switch
    Private state_inspector As Boolean

#End Region


#Region "Public properties"
    <System.ComponentModel.Category("_General"), _
    System.ComponentModel.Description("Maximum Events")> _
             Public Property MaxEvents() As Integer
        Get
             Return state_maxevents
        End Get
        Set(ByVal value As Integer)
            ' The new limit is only checked when an event is added, and each add removes at most
            ' one entry, so lowering it does not shorten the lists at once.
            state_maxevents = value
        End Set
    End Property

    <System.ComponentModel.Category("_General"), _
    System.ComponentModel.Description("Debug")> _
             Public Property DebugMode() As Boolean
        Get
             Return state_debug
        End Get
        Set(ByVal value As Boolean)
            state_debug = value
        End Set
    End Property

    <System.ComponentModel.Category("_General"), _
    System.ComponentModel.Description("ShowInspector")> _
             Public Property ShowInspector() As Boolean
        Get
             Return state_inspector
        End Get
        Set(ByVal value As Boolean)
            state_inspector = value
            ' The collapse state is applied as soon as the property is set, so a change made after
            ' construction takes effect straight away.
            inspectorUpdateState()
        End Set
    End Property

#End Region


#Region "Initialisation / Destruction"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Init state
        state_events = New ArrayList()
        ' state_events must exist before filterPopulate runs, because selecting the first filter
        ' item triggers lvRebuild, which reads this list.
        state_maxevents = 100       ' <--- Default
        state_locklist = False

        ' Populate Filters
        filterPopulate()

        ' Toggle Inspector
        splitInspector.Panel2Collapsed = Not state_inspector

    End Sub
#End Region


#Region "Filters"
    ''' <summary>
    ''' Index 0 is always the show-all entry keyed FILTER_ALLITEMS, followed by one entry per
    ''' enumEventLogType value; filterShowAll relies on that position.
    ''' </summary>
    Private Sub filterPopulate()

        ' Populates Filter Select with entries from enumeration
        Dim value As String
        Dim e As System.Collections.IEnumerator
        Dim intKey As Integer
        Dim strName As String

        ' Clear All
        tsbFilter.Items.Clear()

        ' Add "ALL" Item
        tsbFilter.Items.Add(New classComboBoxItem(FILTER_ALLITEMS, "Show All Events"))

        ' Add Items from Enumeration
        e = System.Enum.GetValues(GetType(enumEventLogType)).GetEnumerator()
        While e.MoveNext()
            value = CStr(e.Current)
            ' The converted value is parsed as an Integer, so intKey is the numeric key that
            ' lvAppendEvent compares with state_type, and GetName supplies the label shown for it.
            intKey = Integer.Parse(value)
            strName = System.Enum.GetName(GetType(enumEventLogType), intKey)
            tsbFilter.Items.Add(New classComboBoxItem(intKey, strName))
        End While

        ' Show All
        filterShowAll()

    End Sub

    Private Sub filterShowAll()
        ' When the index actually changes, tsbFilter_SelectedIndexChanged fires and rebuilds the
        ' list view with no filter.
        tsbFilter.SelectedIndex = 0
    End Sub

#End Region


#Region "Inspector"
    Private Sub inspectorUpdateState()
        ' Show or Hide Detail Inspector
        splitInspector.Panel2Collapsed = Not state_inspector
    End Sub
#End Region


#Region "Direct List View Updating"

    ' Clear List View
    Private Sub lvClearList()
        fieldEventLog.Items.Clear()
    End Sub

    ' Fit Columns
    Private Sub lvAutoSizeColumns()
        ' A width of -1 sizes a column to its longest item and -2 sizes the last column to fill
        ' the view; with no rows, fixed widths keep the first columns from collapsing to nothing.
        If fieldEventLog.Items.Count > 0 Then
            fieldEventLog.Columns(0).Width = -1
            fieldEventLog.Columns(1).Width = -1
            fieldEventLog.Columns(2).Width = -1
            fieldEventLog.Columns(3).Width = -1
            fieldEventLog.Columns(4).Width = -2
        Else
            fieldEventLog.Columns(0).Width = 100
            fieldEventLog.Columns(1).Width = 40
            fieldEventLog.Columns(2).Width = 40
            fieldEventLog.Columns(3).Width = 40
            fieldEventLog.Columns(4).Width = -2
        End If
    End Sub

    ' Append an Event
    Private Sub lvAppendEvent(ByVal newevent As classEvent)

        ' Show Flag (Append Event)
        Dim showevent As Boolean

        ' Selection Stays on Top
        Dim selectontop As Boolean

        ' Definitions
        Dim tempitem As classComboBoxItem
        Dim lvi As ListViewItem
        ' There are five elements, 0 to 4, one per list view column: date, unit, event ID, type,
        ' message.
        Dim lvs(4) As String

        ' Enables Selection Change
        selectontop = True

        ' *** CHECK FILTERS
        showevent = False
        ' If no filter item is selected, tempitem is Nothing and reading state_id throws, so the
        ' catch shows the event unfiltered.
        Try
            ' Get Selected Item
            tempitem = CType(tsbFilter.SelectedItem, classComboBoxItem)

            ' *** FILTER: FILTER IS OFF
            If ((tempitem.state_id = FILTER_ALLITEMS) Or (tempitem.state_id = newevent.state_type)) Then
                ' Condition: Show Event
                showevent = True
            End If
        Catch ex As Exception
            ' Default to no Filter
            showevent = True
        End Try

        ' *** SHOW EVENT
        If (showevent = True) Then

            ' If selected Event needs to stay on Top
            If (fieldEventLog.SelectedItems.Count > 0) Then
                ' A new row only takes the selection when nothing is selected or the top row was
                ' selected; for example, if the user has selected the third row, it stays selected
                ' as new rows arrive.
                If (Not (fieldEventLog.Items(0).Selected)) Then
                    selectontop = False
                End If
            End If

            ' Remove Excess (Event Limit Reached)
            If (fieldEventLog.Items.Count >= state_maxevents) Then
                ' The row count is capped on its own, apart from state_events, so a filtered view
                ' also holds at most MaxEvents rows.
                fieldEventLog.Items.RemoveAt(fieldEventLog.Items.Count - 1)
            End If

            ' Get events
            lvs(0) = newevent.state_datestamp.ToString("dd/MM/yyyy HH:mm:ss")
            ' UID_NOUNIT is shown as "n/a" so that rows with no unit stand out from real unit
            ' numbers.
            If newevent.state_uid = UID_NOUNIT Then
                lvs(1) = "n/a"
            Else
                lvs(1) = newevent.state_uid.ToString()
            End If
            lvs(2) = newevent.state_eventid.ToString()
            lvs(3) = newevent.state_type.ToString()
            lvs(4) = newevent.state_message

            ' Create List Item
            lvi = New ListViewItem(lvs)
            ' The Tag keeps the source event so that a row selection can rebuild the full detail
            ' text in the inspector.
            lvi.Tag = newevent

            ' Set Icon
            Select Case newevent.state_type
                ' These are indices into the list view's image list: Message uses 2, Warning uses
                ' 4, and Error, Exception and any other type use 1.
                Case enumEventLogType.Message
                    lvi.ImageIndex = 2
                Case enumEventLogType.Warning
                    lvi.ImageIndex = 4
                Case Else
                    lvi.ImageIndex = 1
            End Select

            ' Update List
            fieldEventLog.Items.Insert(0, lvi)

            ' Select First Item
            If (selectontop) Then
                ' Selecting the row raises SelectedIndexChanged, which refreshes the inspector
                ' unless state_locklist is set.
                fieldEventLog.Items(0).Selected = True
            End If

        End If

    End Sub

    ' Rebuild Event List
    Private Sub lvRebuild()

        ' Define Tempitem
        Dim tempitem As classEvent

        ' Lock Changes
        fieldEventLog.SuspendLayout()
        ' While locked, the selection changes made by each re-added row do not refresh the
        ' inspector.
        state_locklist = True

        ' Update Event List
        lvClearList()
        ' state_events is newest first and each append goes in at the top, so the oldest goes first.
        For i As Integer = state_events.Count - 1 To 0 Step -1
            tempitem = CType(state_events(i), classEvent)
            lvAppendEvent(tempitem)
        Next

        ' Set Column Size
        lvAutoSizeColumns()

        ' Unlock Changes
        state_locklist = False
        ' Column sizing is done once after the loop rather than per row, and layout resumes only
        ' after the whole rebuild.
        fieldEventLog.ResumeLayout()

    End Sub

#End Region


#Region "Inspector"
    Private Sub detailUpdate(ByVal message As String)

        ' Update Detail Inspector
        fieldDetail.Text = message

    End Sub
    Private Sub detailUpdate(ByVal theevent As classEvent)

        ' The default date format is used here, while the list view uses a fixed dd/MM/yyyy
        ' HH:mm:ss pattern.
        Dim detailstring As String = theevent.state_datestamp.ToString()

        ' Add Event 
        detailstring = detailstring & "     EventID:" & theevent.state_eventid.ToString()

        ' Add unit if available
        If Not theevent.state_uid = UID_NOUNIT Then
            detailstring = detailstring & "     UID:" & theevent.state_uid.ToString
        End If

        ' The header line and the message are split by a line break, so the message starts on its
        ' own line in the inspector.
        detailstring = detailstring & vbCrLf & theevent.state_message

        ' Update Detail Inspector
        fieldDetail.Text = detailstring

    End Sub
    ''' <summary>
    ''' These colours stay in place until inspectorNormal is called; row selection changes only the
    ''' text.
    ''' </summary>
    Private Sub inspectorHighlight(ByVal fg As Color, ByVal bg As Color)
        fieldDetail.ForeColor = fg
        fieldDetail.BackColor = bg
    End Sub

    ''' <summary>
    ''' These restore black text on the system control background, which are the plain inspector
    ''' colours.
    ''' </summary>
    Private Sub inspectorNormal()
        fieldDetail.ForeColor = Color.Black
        fieldDetail.BackColor = SystemColors.Control
    End Sub
#End Region


#Region "Event Control"

    ''' <summary>
    ''' Both the stored events and the visible rows are cleared, so a later filter change has
    ''' nothing to rebuild.
    ''' </summary>
    Private Sub eventsClearAll()
        state_events.Clear()
        lvClearList()
    End Sub

    ''' <summary>
    ''' This runs the same trim, insert and display steps as eventsAddEvent but takes an already
    ''' built classEvent; failures are logged as an Exception event under "classLogger".
    ''' </summary>
    Private Sub eventsAppend(ByVal newevent As classEvent)

        Try

            ' Add Event to Events
            If (state_events.Count >= state_maxevents) Then
                ' Remove last entry
                state_events.RemoveAt(state_events.Count - 1)
            End If
            ' Inserting at index 0 keeps the list newest first, which lvRebuild relies on when it
            ' walks the list backwards.
            state_events.Insert(0, newevent)

            ' Add Event to LV
            lvAppendEvent(newevent)

            ' Resize Columns
            lvAutoSizeColumns()

        Catch ex As Exception
            eventsAddException("classLogger", ex)
        End Try

    End Sub

    ''' <summary>
    ''' The log text combines the exception message, the given module name and the name of the
    ''' method that threw. UID 0 is passed, so the row shows 0 rather than "n/a".
    ''' </summary>
    Private Sub eventsAddException(ByVal moduleName As String, ByVal e As Exception)

        ' Add Event to Events
        Dim eventstring As String

        ' Update Event Log
        eventstring = "exception:" & e.Message & " | module:" & moduleName & " | method:" & e.TargetSite.Name
        eventsAddEvent(New structEventLogArgs(enumEventLogType.Exception, 0, EID_EXCEPTION, eventstring))

    End Sub

    Private Sub eventsAddEvent(ByVal ela As structEventLogArgs)

        ' Add Event to Events
        Dim newevent As classEvent

        ' Add Event
        Try

            ' New Event
            newevent = New classEvent(ela)

            ' Add Event to Events
            If (state_events.Count >= state_maxevents) Then
                ' Remove last entry
                state_events.RemoveAt(state_events.Count - 1)
            End If
            ' The trim happens before the insert, so with the default limit of 100 the 101st event
            ' removes the oldest and the count stays at 100.
            state_events.Insert(0, newevent)

            ' Update List
            lvAppendEvent(newevent)

            ' Update List Column Size
            lvAutoSizeColumns()

        Catch ex As Exception
            ' A failure while adding is reported through this same add path as an Exception event;
            ' a failed Exception event is not reported again, so a failure that repeats ends here.
            If ela.type <> enumEventLogType.Exception Then eventsAddException("classLogger", ex)
        End Try

    End Sub

    ''' <summary>
    ''' This runs on the control's thread through BeginInvoke. data is cast according to action, and
    ''' a wrong type throws inside the Try and is logged under "classEventLog"; actions with no
    ''' matching Case do nothing.
    ''' </summary>
    Private Sub eventsProcessAction(ByVal action As enumEventLogAction, ByVal name As String, ByVal data As Object)

        Dim colour As structEventLogColour

        Try
            Select Case action
                Case enumEventLogAction.AddEvent
                    eventsAddEvent(CType(data, structEventLogArgs))
                Case enumEventLogAction.AddException
                    eventsAddException(name, CType(data, System.Exception))
                Case enumEventLogAction.ClearEvents
                    eventsClearAll()
                Case enumEventLogAction.InspectorHighlight
                    colour = CType(data, structEventLogColour)
                    inspectorHighlight(colour.fg, colour.bg)
                Case enumEventLogAction.InspectorNormal
                    inspectorNormal()
            End Select
        Catch ex As Exception
            eventsAddException("classEventLog", ex)
        End Try

    End Sub

    ' Delegate to marshal from ANY thread to Forms/Control Thread
    Private Delegate Sub MarshalToForm(ByVal action As enumEventLogAction, ByVal name As String, ByVal data As Object)

    ' Marshal to FORM
    Public Sub eventsTSafeException(ByVal name As String, ByVal ex As Exception)
        ' The exception object itself is passed as data and becomes an Exception event on the
        ' control's thread.
        eventsTSafeAction(enumEventLogAction.AddException, name, ex)
    End Sub
    Public Sub eventsTSafeMessage(ByVal message As String)
        ' Messages from these overloads carry no unit, so they show "n/a" in the unit column.
        eventsTSafeAction(enumEventLogAction.AddEvent, "", New structEventLogArgs(enumEventLogType.Message, UID_NOUNIT, EID_MESSAGE, message))
    End Sub
    Public Sub eventsTSafeMessage(ByVal message As String, ByVal eid As Integer)
        eventsTSafeAction(enumEventLogAction.AddEvent, "", New structEventLogArgs(enumEventLogType.Message, UID_NOUNIT, eid, message))
    End Sub
    Public Sub eventsTSafeError(ByVal message As String)
        ' Error events use the icon at index 1 and can be isolated with the Error filter entry.
        eventsTSafeAction(enumEventLogAction.AddEvent, "", New structEventLogArgs(enumEventLogType.Error, UID_NOUNIT, EID_ERROR, message))
    End Sub
    Public Sub eventsTSafeError(ByVal message As String, ByVal eid As Integer)
        eventsTSafeAction(enumEventLogAction.AddEvent, "", New structEventLogArgs(enumEventLogType.Error, UID_NOUNIT, eid, message))
    End Sub
    Public Sub eventsTSafeAction(ByVal action As enumEventLogAction, ByVal data As Object)
        ' An empty name is passed, which only matters for AddException, where it becomes the
        ' module shown in the log text.
        eventsTSafeAction(action, "", data)
    End Sub
    Public Sub eventsTSafeAction(ByVal action As enumEventLogAction, ByVal name As String, ByVal data As Object)

        ' Multi-Threading Variables
        Dim args() As Object
        Dim marshaldelegate As MarshalToForm

        ' Set Arguments
        args = New Object() {action, name, data}
        ' The delegate's signature matches eventsProcessAction, so args must hold action, name and
        ' data in that order.
        marshaldelegate = AddressOf Me.eventsProcessAction

        ' Try Asynch
        Try
            ' BeginInvoke queues the call and returns at once; if it throws, for example because
            ' the control's handle does not exist yet, the event is dropped without any report.
            Me.BeginInvoke(marshaldelegate, args)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub fieldEventLog_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles fieldEventLog.SelectedIndexChanged
        Dim updated As Boolean = False
        Dim tempitem As classEvent
        ' State_locklist stops the inspector from being refreshed during lvRebuild, and a Tag that
        ' is not a classEvent falls through to the empty-text case.
        If ((fieldEventLog.SelectedItems.Count > 0) And (Not (state_locklist))) Then
            Try
                tempitem = CType(fieldEventLog.SelectedItems(0).Tag, classEvent)
                detailUpdate(tempitem)
                updated = True
            Catch ex As Exception
            End Try
        End If
        ' An empty selection, a locked list or a failed cast all leave the inspector blank.
        If Not updated Then
            detailUpdate("")
        End If
    End Sub

#End Region


#Region "Toolbar Event Control"

    Private Sub tsbClearFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbClearFilter.Click
        filterShowAll()
    End Sub


    ''' <summary>
    ''' Every filter change rebuilds the rows from the full stored list, so events hidden earlier
    ''' reappear when their type is selected.
    ''' </summary>
    Private Sub tsbFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbFilter.SelectedIndexChanged
        lvRebuild()
    End Sub

    Private Sub tsbClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbClear.Click
        eventsClearAll()
    End Sub

    Private Sub tsbToggleDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbToggleDetail.Click
        ' This toggles the field directly and then applies it, the same as setting ShowInspector.
        state_inspector = Not (state_inspector)
        inspectorUpdateState()
    End Sub

#End Region


End Class
