Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program as a user does: formMain and its dialogs run on the test's thread under
''' Xvfb, and a modal dialog is answered from a timer that ticks inside its own message loop.
''' </summary>
Module Ui

    ''' <summary>
    ''' settings.csv beside the program, where formMain reads and writes it.
    ''' </summary>
    Function SettingsFile() As String
        Return Path.Combine(Application.StartupPath, "settings.csv")
    End Function

    ''' <summary>
    ''' The settings most tests start from: no splash, no connection at start, event log shown.
    ''' </summary>
    Public ReadOnly Quiet As String() = {"ShowSplashScreen, False", "OpenLastConnection, False", "DebugShowEventLog, True"}

    ''' <summary>
    ''' Starts formMain as My.Application does, from these settings.csv lines (none: no file).
    ''' </summary>
    Function StartMain(ByVal ParamArray settings() As String) As formMain
        File.Delete(SettingsFile())
        If settings.Length > 0 Then File.WriteAllLines(SettingsFile(), settings)
        Dim f As New formMain()
        f.Show()
        Pump(300)
        Return f
    End Function

    Sub Pump(ByVal ms As Integer)
        Dim until As Date = Now.AddMilliseconds(ms)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While Now < until
    End Sub

    ''' <summary>
    ''' Pumps messages until the condition holds or the time is up, and returns the condition.
    ''' </summary>
    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal ms As Integer = 15000) As Boolean
        Dim until As Date = Now.AddMilliseconds(ms)
        While Not condition() And Now < until
            Pump(50)
        End While
        Return condition()
    End Function

    ''' <summary>
    ''' Runs answer on the next visible form of type T, such as a modal dialog opened after this.
    ''' </summary>
    Sub OnDialog(Of T As Form)(ByVal answer As Action(Of T))
        Dim timer As New Timer()
        timer.Interval = 50
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms
                                       If TypeOf f Is T AndAlso f.Visible Then
                                           timer.Stop()
                                           answer(DirectCast(f, T))
                                           Return
                                       End If
                                   Next
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Reads a field of the program's objects that the tests can't name, such as formMain's
    ''' state_crc25 (WithEvents, so stored as _state_crc25).
    ''' </summary>
    Function PrivateField(ByVal target As Object, ByVal name As String) As Object
        Dim flags As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance
        Dim field As FieldInfo = If(target.GetType().GetField(name, flags), target.GetType().GetField("_" & name, flags))
        Return field.GetValue(target)
    End Function

    ''' <summary>
    ''' Calls a private method of the program's objects, such as formMain.cuSettingsLoad.
    ''' </summary>
    Function CallPrivate(ByVal target As Object, ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, args)
    End Function

End Module
