''' <summary>
''' Reads the imported parameter table (Dsdaten.Tables(0)) and checks each partner and parameter.
''' </summary>
Public Class clsdata
    Public Dsdaten As DataSet
    ' Both collections are indexed from 1. Check_Parameter adds to them; its caller clears them.
    Public PartnerCollection As New Collection
    Public ParamCollection As New Collection
    Public Jahr As Integer

    Public Sub Check_Parameter()
        Dim db As New clsdb
        Dim nr As Integer
        Jahr = 0
        For Each row As DataRow In Dsdaten.Tables(0).Rows
            If Jahr = 0 AndAlso Feld(row, "Steuerjahr") <> "" Then
                Jahr = Val(Feld(row, "Steuerjahr"))
            End If

            Dim partner As New Partnerclass
            partner.Partner = Feld(row, "Partnernr")
            If partner.Partner <> "" Then
                partner.HasError = Not Integer.TryParse(partner.Partner, nr) OrElse Not db.Check_Partner_Exists(nr)
                PartnerCollection.Add(partner)
            End If

            Dim param As New ParamClass
            param.DocType = Feld(row, "Dokumenttyp")
            param.Paramtyp = Feld(row, "Parametertyp")
            param.Zeitraum = Feld(row, "Zeitraum")
            If param.DocType & param.Paramtyp & param.Zeitraum <> "" Then
                param.HasError = param.DocType = "" OrElse param.Paramtyp = "" OrElse param.Zeitraum = ""
                ParamCollection.Add(param)
            End If
        Next
    End Sub

    ' A column is found by its name, case ignored; a missing column counts as empty.
    Private Function Feld(row As DataRow, name As String) As String
        If Not row.Table.Columns.Contains(name) Then Return ""
        Return Trim(row(name).ToString)
    End Function
End Class
