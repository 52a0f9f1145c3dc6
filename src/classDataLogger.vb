' Keeps running statistics for numbered channels of Double samples. Each structDataLogValue folds
' new samples into a count, sum, minimum, maximum and last value, and classDataLogger holds an
' array of them addressed by index. Callers feed samples through tryUpdate or trySeed and read
' results through the tryGet methods. Those methods swallow any exception, so a bad index yields
' 0, a default structure or the text "bad index" instead of an error.
Option Strict On
Public Structure structDataLogValue
  Public state_lastupdate As Date
  Public state_sum As Double
  Public state_min As Double
  Public state_max As Double
  Public state_last As Double
  Public state_count As Integer

  Sub reset()
    state_lastupdate = Now
    state_sum = 0.0
    state_min = 0.0
    state_max = 0.0
    state_last = 0.0
    state_count = 0
  End Sub

  Sub seed(ByVal initialvalue As Double)
    state_lastupdate = Now
    state_sum = initialvalue
    state_min = initialvalue
    state_max = initialvalue
    state_last = initialvalue
    state_count = 1
  End Sub

  ''' <summary>
  ''' The first sample after reset goes through seed so min and max start at that sample instead of
  ''' the 0.0 left by reset; samples 2, 9, 4 give count 3, sum 15, min 2, max 9, last 4 and mean 5.
  ''' </summary>
  Sub update(ByVal newvalue As Double)
    If state_count = 0 Then
      seed(newvalue)
    Else
      If state_min > newvalue Then state_min = newvalue
      If state_max < newvalue Then state_max = newvalue
      state_lastupdate = Now
      state_sum = state_sum + newvalue
      state_count = state_count + 1
      state_last = newvalue
    End If
  End Sub

  Function getMin() As Double
    If state_count = 0 Then Return 0 Else Return state_min
  End Function

  Function getMax() As Double
    If state_count = 0 Then Return 0 Else Return state_max
  End Function

  Function getLast() As Double
    If state_count = 0 Then Return 0 Else Return state_last
  End Function

  Function getSum() As Double
    If state_count = 0 Then Return 0 Else Return state_sum
  End Function

  Function getMean() As Double
    If state_count = 0 Then Return 0 Else Return state_sum / state_count
  End Function

  Function getStatus() As String
    Dim s As String
    If state_count = 0 Then Return "[empty]"
    s = "["
    s &= "count=" & state_count
    s &= " | mean=" & getMean()
    s &= " | min=" & state_min
    s &= " | max=" & state_max
    s &= " | last=" & state_last
    s &= "]"
    Return s
  End Function
End Structure

Public Class classDataLogger
  Private state_values() As structDataLogValue
  Sub New(ByVal count As Integer)
    ' ReDim takes an upper bound, so count 4 makes five entries, indices 0 to 4, and each is reset
    ' so its timestamp is set.
    ReDim state_values(count)
    For i As Integer = 0 To state_values.Length - 1
      state_values(i).reset()
    Next
  End Sub

  Sub resetAll()
    For i As Integer = 0 To state_values.Length - 1
      state_values(i).reset()
    Next
  End Sub

  Sub tryReset(ByVal index As Integer)
    Try
      state_values(index).reset()
    Catch ex As Exception
    End Try
  End Sub

  Sub trySeed(ByVal index As Integer, ByVal newvalue As Double)
    Try
      state_values(index).seed(newvalue)
    Catch ex As Exception
    End Try
  End Sub

  Sub tryUpdate(ByVal index As Integer, ByVal newvalue As Double)
    Try
      state_values(index).update(newvalue)
    Catch ex As Exception
    End Try
  End Sub

  Function tryGetMin(ByVal index As Integer) As Double
    Try
      Return state_values(index).getMin()
    Catch ex As Exception
    End Try
  End Function

  Function tryGetMax(ByVal index As Integer) As Double
    Try
      Return state_values(index).getMax()
    Catch ex As Exception
    End Try
  End Function

  Function tryGetLast(ByVal index As Integer) As Double
    Try
      Return state_values(index).getLast()
    Catch ex As Exception
    End Try
  End Function

  Function tryGetCount(ByVal index As Integer) As Integer
    Try
      Return state_values(index).state_count
    Catch ex As Exception
    End Try
  End Function

  ''' <summary>
  ''' CInt rounds halves to the even integer, so a sum of 2.5 reads as 2 and 3.5 as 4; a value
  ''' beyond the Integer range throws, is caught and returns 0. tryGetMean behaves the same way.
  ''' </summary>
  Function tryGetSum(ByVal index As Integer) As Integer
    Try
      Return CInt(state_values(index).state_sum)
    Catch ex As Exception
    End Try
  End Function

  Function tryGetMean(ByVal index As Integer) As Integer
    Try
      Return CInt(state_values(index).getMean())
    Catch ex As Exception
    End Try
  End Function

  ''' <summary>
  ''' The structure is a value type, so the caller receives a copy; changing it leaves the logger's
  ''' stored state untouched.
  ''' </summary>
  Function tryGetValue(ByVal index As Integer) As structDataLogValue
    Try
      Return state_values(index)
    Catch ex As Exception
    End Try
  End Function

  Function tryGetStatus(ByVal index As Integer) As String
    Try
      Return state_values(index).getStatus()
    Catch ex As Exception
    End Try
    Return "bad index"
  End Function


End Class
