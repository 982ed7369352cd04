Public Class Global_asax
    Inherits System.Web.HttpApplication

    Sub Session_Start(ByVal sender As Object, ByVal e As EventArgs)
        ' Both pages call Session("ActiveDt").ToString() and read "" as no date chosen yet.
        Session("ActiveDt") = ""
    End Sub
End Class
