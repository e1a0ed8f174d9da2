''' <summary>
''' Partner number from an imported row; HasError marks a number that is not an integer or is
''' unknown.
''' </summary>
Public Class Partnerclass
    Public Partner As String
    Public HasError As Boolean
End Class
