''' <summary>
''' Implements a ring buffer of bytes shared between threads, with every public method guarded by
''' Monitor.TryEnter on one lock object and the constructor's timeout. When the lock cannot be taken
''' in time, a method gives up instead of blocking. A push is then dropped, and a read returns a
''' neutral value such as 0, False, True for LockIsEmpty, or "[empty]". Check LockIsNotEmpty before
''' LockPop, since LockPop returns 0 both for an empty buffer and for a stored zero byte.
''' </summary>
Public Class classFifo

  Const MONITORTIMEOUT As Integer = 500

  Private fifobuffer() As Byte ' the actual data store
  Private fifostart As Integer ' index of head
  Private fifoend As Integer   ' index of tail
  Private fifosize As Integer  ' max items
  Private fifoitems As Integer ' number of current items

  Private padlock_timeout As Integer
  Private padlock_object As Object = New Object() ' make sure we have a default object

#Region "fifo core"

  Sub New(ByVal size As Integer, ByVal timeout As Integer)
    padlock_timeout = timeout
    ' ReDim allocates size plus one bytes, but the wrap checks against fifosize keep head and tail
    ' within 0 to size minus one.
    ReDim fifobuffer(size)
    fifosize = size
    Me.Clear()
  End Sub

  Private Sub Clear()
    fifoitems = 0
    fifostart = 0
    fifoend = 0
  End Sub

  Function LockTryClear() As Boolean
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      Me.Clear()
      Threading.Monitor.Exit(padlock_object)
      Return True
    End If
    Return False
  End Function

  Function LockIsEmpty() As Boolean
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      If fifoitems = 0 Then LockIsEmpty = True Else LockIsEmpty = False
      Threading.Monitor.Exit(padlock_object)
    Else
      LockIsEmpty = True
    End If
  End Function

  Function LockIsNotEmpty() As Boolean
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      If fifoitems > 0 Then LockIsNotEmpty = True Else LockIsNotEmpty = False
      Threading.Monitor.Exit(padlock_object)
    Else
      LockIsNotEmpty = False
    End If
  End Function

  ''' <summary>
  ''' When full, the oldest byte is overwritten and the head moves to the new tail: with size 3,
  ''' pushing 1, 2, 3 leaves end 0 and 3 items; pushing 4 stores it in slot 0 and sets end and start
  ''' to 1, so the next pops return 2, 3, 4.
  ''' </summary>
  Sub LockPush(ByVal newvalue As Byte)
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      'store new item
      fifobuffer(fifoend) = newvalue
      fifoend = fifoend + 1
      'wrap tail
      If fifoend = fifosize Then fifoend = 0
      'handle full condition : write over the tail
      If fifoitems < fifosize Then fifoitems = fifoitems + 1 Else fifostart = fifoend
      Threading.Monitor.Exit(padlock_object)
    End If
  End Sub

  Function LockPop() As Byte
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      If fifoitems > 0 Then
        LockPop = fifobuffer(fifostart)
        'increase the head pointer and wrap
        fifostart = fifostart + 1
        If fifostart = fifosize Then fifostart = 0
        'decrease the number of elements
        fifoitems = fifoitems - 1
      Else LockPop = 0
      End If
      Threading.Monitor.Exit(padlock_object)
    Else LockPop = 0
    End If
  End Function

  Function LockGetItems() As Integer
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      LockGetItems = fifoitems
      Threading.Monitor.Exit(padlock_object)
    Else LockGetItems = 0
    End If
  End Function

  Function LockGetSize() As Integer
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      LockGetSize = fifosize
      Threading.Monitor.Exit(padlock_object)
    Else LockGetSize = 0
    End If
  End Function

  Function LockGetStart() As Integer
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      LockGetStart = fifostart
      Threading.Monitor.Exit(padlock_object)
    Else LockGetStart = 0
    End If
  End Function

  Function LockGetEnd() As Integer
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      LockGetEnd = fifoend
      Threading.Monitor.Exit(padlock_object)
    Else LockGetEnd = 0
    End If
  End Function

  ''' <summary>
  ''' The index is a raw buffer slot, not an offset from the head, so this can return a byte that
  ''' was already popped or overwritten.
  ''' </summary>
  Function LockPeekItem(ByVal i As Integer) As Byte
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      If i < fifosize Then LockPeekItem = fifobuffer(i) Else LockPeekItem = 0
      Threading.Monitor.Exit(padlock_object)
    Else LockPeekItem = 0
    End If
  End Function

  ''' <summary>
  ''' Walks the items from the head with wrap-around and appends each byte's decimal value with no
  ''' separator, so bytes 65 and 7 give "657".
  ''' </summary>
  Function LockPeekItems() As String
    If System.Threading.Monitor.TryEnter(padlock_object, padlock_timeout) Then
      If fifoitems > 0 Then
        Dim j As Integer
        Dim ptr As Integer
        Dim s As String
        j = 0
        ptr = fifostart
        s = ""
        While (j < fifoitems)
          s = s & fifobuffer(ptr)
          ptr = ptr + 1
          If ptr = fifosize Then
            ptr = 0
          End If
          j = j + 1
        End While
        LockPeekItems = s
      Else
        LockPeekItems = "[empty]"
      End If
      Threading.Monitor.Exit(padlock_object)
    Else
      LockPeekItems = "[empty]"
    End If
  End Function

#End Region


End Class
