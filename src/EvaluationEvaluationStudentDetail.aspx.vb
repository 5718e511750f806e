''' <summary>
''' Edits up to ten values carried as one "#"-separated string. On first load ShowDefaultValue reads
''' ShowType and DefaultValue from the query string and either spreads the split values over
''' TextBox1 to TextBox10 or leaves only TextBox1 editable. On submit the non-empty boxes are joined
''' with sDefaultSplit and handed to the opening window as window.returnValue before this window
''' closes. Boxes are found by ID through FindControl, so the ten TextBoxN fields must keep those
''' IDs.
''' </summary>
Public Class DetailEdit
    Inherits PriteTecSoft

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    'NOTE: The following placeholder declaration is required by the Web Form Designer.
    'Do not delete or move it.
    Private designerPlaceholderDeclaration As System.Object
    Protected WithEvents litTitle As System.Web.UI.WebControls.Literal
    Protected WithEvents btnSubmit As System.Web.UI.WebControls.Button
    Protected WithEvents LiteralScript As System.Web.UI.WebControls.Literal
    ''' <summary>
    ''' Separator used both to split the incoming DefaultValue and to join the submitted values.
    ''' </summary>
    Public sDefaultSplit As String = "#"
    Protected WithEvents TextBox1 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox2 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox3 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox4 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox5 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox6 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox7 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox8 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox9 As System.Web.UI.WebControls.TextBox
    Protected WithEvents TextBox10 As System.Web.UI.WebControls.TextBox

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Defaults are filled only on first load, so posted-back edits are not overwritten before
        ' btnSubmit_Click reads them.
        If Page.IsPostBack = False Then
            ShowDefaultValue()
        End If
    End Sub

    Private Sub btnSubmit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSubmit.Click
        Dim TextID As String
        Dim TextBoxControl As TextBox
        Dim RetStr As String

        Dim IsSaveStr As String
        IsSaveStr = ""
        For i As Integer = 1 To 10
            TextID = "TextBox" & i.ToString
            TextBoxControl = Me.FindControl(TextID)
            RetStr = TextBoxControl.Text.ToString
            ' Empty boxes are skipped rather than kept as empty slots, so "1", "", "3" is saved as
            ' "1#3".
            If RetStr <> "" Then

                RetStr = SkyToolIsFloat(RetStr)
                IsSaveStr = IsSaveStr & RetStr & sDefaultSplit
            End If
        Next
        ' If nothing was entered, an alert is shown through LiteralScript and the window stays
        ' open with no return value.
        If IsSaveStr = "" Then
            Me.LiteralScript.Text = SkyToolAlertMessage("系统提示您:您必须输入数据才可以操作哦!")
            Exit Sub
        End If
        ' Removes the trailing separator the loop leaves, so "1#3#" becomes "1#3".
        IsSaveStr = IsSaveStr.Trim(sDefaultSplit.ToCharArray)
        Dim sScriptString As String
        ' Passes the joined string back to the window that opened this one, then closes it.
        sScriptString = "window.returnValue='" & IsSaveStr & "';"
        sScriptString = sScriptString & "window.close();"
        Response.Write(SkyToolAlertMessageJS(sScriptString))
    End Sub

    Function ShowDefaultValue()
        DIm sShowType As String
        sShowType = Request.QueryString("ShowType").ToUpper
        Dim sValue As String
        sValue = Request.QueryString("DefaultValue")
        ' "S" and "R" both spread the list over the boxes; any other type uses the single-value
        ' layout.
        If sShowType = "S" Then
            ShowDefaultR(sValue)
        ElseIf sShowType = "R" Then
            ShowDefaultR(sValue)
        Else
            ShowDefaultT(sValue)
        End If

        For i As Integer = 1 To 10
            Dim TextID As String
            Dim TextBoxControl As TextBox


            TextID = "TextBox" & i.ToString
            TextBoxControl = Me.FindControl(TextID)
            TextBoxControl.MaxLength = 5
        Next
    End Function

    Function ShowDefaultR(ByVal sValue As String)
        ' Trimming first keeps a leading or trailing "#" from giving an empty element, so "#2#5#"
        ' puts 2 in TextBox1 and 5 in TextBox2.
        sValue = sValue.Trim(sDefaultSplit.ToCharArray)
        Dim sTemp() As String
        sTemp = sValue.Split(sDefaultSplit.ToCharArray)

        Dim i As Integer
        Dim TextID As String
        Dim TextBoxControl As TextBox
        For i = 1 To sTemp.Length
            TextID = "TextBox" & i.ToString
            TextBoxControl = Me.FindControl(TextID)
            TextBoxControl.Text = sTemp(i - 1)
        Next
    End Function

    Function ShowDefaultT(ByVal sValue As String)
        ' Boxes 2 to 10 are cleared and locked so that only TextBox1 takes input.
        For i As Integer = 2 To 10
            Dim TextID As String
            Dim TextBoxControl As TextBox

            TextID = "TextBox" & i.ToString
            TextBoxControl = Me.FindControl(TextID)
            TextBoxControl.ReadOnly = True
            TextBoxControl.Text = ""
            TextBoxControl.ToolTip = "不需要输入"
        Next

        sValue = SkyToolIsFloat(sValue)
        Me.TextBox1.Text = sValue

        Me.TextBox1.ReadOnly = False
    End Function
End Class
