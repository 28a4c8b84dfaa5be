''' <summary>
''' Callback shape that passes a DataType kind together with a message string.
''' </summary>
Public Delegate Sub NotifyDelegate(ByVal type As DataType, ByVal message As String)
