Imports System.Security.Principal
Imports System.IO
Partial Module mdlLEDom


    Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

#Region "API FUNCTIONS"

#Region "DELETE FILE"

    'Use this function to obtain the currently LOGGED ON USER

    Public Function stfCurrentUser() As String
        ' InStrRev is 1-based, so as a 0-based index it starts just after the last backslash; with
        ' no backslash, the whole name is returned.
        stfCurrentUser = WindowsIdentity.GetCurrent().Name.Substring(InStrRev(WindowsIdentity.GetCurrent().Name, "\"))
    End Function
#End Region 'DELETE FILE end

#End Region 'API END

End Module
