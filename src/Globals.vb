Module Globals
    ' -1: no rights; check_user sets 0 (user) or 1 (administrator).
    Public UserRechte As Integer = -1
    Public Mitarbeiternr As String
    Public tgnummer As String
    Public Userdata As New DataSet
End Module
