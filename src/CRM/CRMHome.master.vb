Public Class CRM_CRMHome
    Inherits System.Web.UI.MasterPage
    Protected WithEvents ContentPlaceHolder1 As ContentPlaceHolder

    ''' <summary>
    ''' Gives the content page's controls the client ids that its scripts use (ContentPlaceHolder1_X);
    ''' an UpdatePanel keeps its automatic id, by which the AJAX script finds it.
    ''' </summary>
    Protected Sub Page_Init(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Init
        SetClientIds(ContentPlaceHolder1)
    End Sub

    Private Sub SetClientIds(ByVal parent As Control)
        For Each child As Control In parent.Controls
            child.ClientIDMode = If(TypeOf child Is UpdatePanel, ClientIDMode.AutoID, ClientIDMode.Predictable)
            SetClientIds(child)
        Next
    End Sub
End Class
