''' <summary>
''' contains a structure for sending updateevents to an interface
''' </summary>
Public Structure UpdateEventStructure
  ''' <summary>
  ''' This is a value type, so each handler gets a copy. Changing fields in a handler never affects
  ''' the sender.
  ''' </summary>
  Dim inProgress As Boolean
  Dim minValue As Integer
  Dim maxValue As Integer
  Dim currentValue As Integer

  ''' <summary>
  ''' inits the structure
  ''' </summary>
  ''' <param name="inProgress">true if transfer is still running</param>
  ''' <param name="min">minimum value of progress</param>
  ''' <param name="max">maximum value of progress</param>
  ''' <param name="current">current value of progress</param>
  Public Sub New(ByVal inProgress As Boolean, ByVal min As Integer, ByVal max As Integer, ByVal current As Integer)
    Me.inProgress = inProgress
    minValue = min
    maxValue = max
    currentValue = current
  End Sub
End Structure
