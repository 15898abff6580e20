''' <summary>
''' Shared flags and strings that any code in the program can read and set.
''' </summary>
Public Module GlobalVariables
    Public Ready As Boolean
    Public Busy As Boolean
    Public Online As Boolean
    Public SCommand As String
    Public DSPResponse As String
End Module
