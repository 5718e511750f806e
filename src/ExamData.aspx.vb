Imports System.Web.UI.WebControls

'试题列表：题库中的全部试题，每题可修改（ExamDataInfo.aspx?ID=）和预览（ExamDataInfoShow.aspx?ID=）
Public Class ExamData
    Inherits PriteTecSoft

    Protected WithEvents DataArtList As DataGrid

    ''' <summary>
    ''' Runs SkyUserJWCLogin on every request, postbacks included; the grid is filled only on the
    ''' first request, with ID and DName, highest ID first.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SkyUserJWCLogin()
        If Not Page.IsPostBack Then
            DataArtList.DataSource = SkyDataCreateDT("Select ID,DName From SkyExamData Order By ID Desc", "SkyExamData")
            DataArtList.DataBind()
        End If
    End Sub

End Class
