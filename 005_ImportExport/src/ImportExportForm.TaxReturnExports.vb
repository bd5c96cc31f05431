' Exposes four export routines that each pass a fixed report name, a tax code and an index from 0
' to 3 to EXP_RPT_TAX_RETURN. Failures are caught per routine: EndProcess runs first, then a
' critical export-failed message shows the exception text.
Imports CustomClass

Partial Public Class SYS_IE
    Inherits Form

    Public Sub EXP_RPT_M007D005()
        Try
            ' The trailing index pairs with the code across the four routines: PPT 0, VAT 1, WHT
            ' 2, TOS 3.
            EXP_RPT_TAX_RETURN("DORVOLIO_PRO_REP_RPT_M007D005_M1", "PPT", 0)

        Catch ex As Exception
            Call EndProcess()
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.Export_Failed, ex.Message)
        End Try
    End Sub

    Public Sub EXP_RPT_M007D006()
        Try
            EXP_RPT_TAX_RETURN("DORVOLIO_PRO_REP_RPT_M007D002_M1", "VAT", 1)
        Catch ex As Exception
            Call EndProcess()
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.Export_Failed, ex.Message)
        End Try
    End Sub

    Public Sub EXP_RPT_M007D007()
        Try
            EXP_RPT_TAX_RETURN("DORVOLIO_PRO_REP_RPT_M007D003_M1", "WHT", 2)

        Catch ex As Exception
            Call EndProcess()
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.Export_Failed, ex.Message)
        End Try
    End Sub

    Public Sub EXP_RPT_M007D008()
        Try
            EXP_RPT_TAX_RETURN("DORVOLIO_PRO_REP_RPT_M007D004_M1", "TOS", 3)

        Catch ex As Exception
            Call EndProcess()
            Call Loading_Message(MSG_TYPE.Critical, MSG_KEY.Export_Failed, ex.Message)
        End Try
    End Sub
End Class
