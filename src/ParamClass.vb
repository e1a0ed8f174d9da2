''' <summary>
''' Parameter from one imported row; Check_Parameter sets HasError when any field is empty.
''' </summary>
Public Class ParamClass
    Public DocType As String
    Public Paramtyp As String
    Public Zeitraum As String
    Public HasError As Boolean
End Class
