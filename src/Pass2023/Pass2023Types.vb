' Declares shared Pass2023 types: delegate signatures for popup cancel, closed and shown events, a
' serializable structure describing a probability calculator's distribution parameters and inputs
' and outputs, and an enum separating output from input spreadsheet data.
Imports GroupSequential
Namespace Global.Pass2023

  Public Delegate Sub PopupCancelEventHandler(ByVal sender As Object, ByVal e As PopupCancelEventArgs)
  Public Delegate Sub PopupClosedEventHandler(ByVal sender As Object, ByVal e As PopupClosedEventArgs)
  Public Delegate Sub PopupShownEventHandler(ByVal sender As Object, ByVal e As PopupShownEventArgs)

  ''' <summary>
  ''' The attribute lets instances go through .NET serialization; the array fields start as Nothing
  ''' until code elsewhere sizes them.
  ''' </summary>
  <Serializable()>
  Friend Structure ProbCalcType
    Public HelpId As Integer
    Public DistName As String
    Public NumDistParms As Integer
    Public DistParmLabel() As String
    Public DistParmValue() As String
    Public NumRegInputs As Integer
    Public RegInLabel() As String
    Public RegInValue() As String
    Public NumRegOutputs As Integer
    Public RegOutLabel() As String
    Public NumInvInputs As Integer
    Public InvInLabel() As String
    Public InvInValue() As String
    Public NumInvOutputs As Integer
    Public InvOutLabel() As String
  End Structure

  Public Enum SpreadsheetDataType As Integer
    Output = 0
    Input = 1
  End Enum

End Namespace
