Partial Public Class ScoreAdmin_ScoreAnList

    '''<summary>
    '''LitTitle ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents LitTitle As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LiteralFY ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents LiteralFY As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''DataArtList ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents DataArtList As Global.System.Web.UI.WebControls.DataGrid

    '''<summary>
    '''LitFc ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents LitFc As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''TextBox1 ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents TextBox1 As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''BtnSearch ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents BtnSearch As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''LiteralScript ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents LiteralScript As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''BtnSearchyx ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents BtnSearchyx As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''TxtKeyWord ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents TxtKeyWord As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''DrpSearch ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents DrpSearch As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DrpType ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents DrpType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DrpBj ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents DrpBj As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''DropTerm ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents DropTerm As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''LSelectAll ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents LSelectAll As Global.System.Web.UI.WebControls.Literal

    '''<summary>
    '''LnkBAdd ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents LnkBAdd As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''LnkBModify ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents LnkBModify As Global.System.Web.UI.WebControls.LinkButton

    '''<summary>
    '''LnkBDelete ¿Ø¼þ¡£
    '''</summary>
    '''<remarks>
    '''×Ô¶¯Éú³ÉµÄ×Ö¶Î¡£
    '''ÈôÒªÐÞ¸Ä£¬ÇëÒÆ¶¯×Ö¶¨Òå´úÂëµ½ÆäÖ÷ÒªµÄÉùÃ÷ÎÿؼþÎÄ¼þÖÐ
    '''</remarks>
    Protected WithEvents LnkBDelete As Global.System.Web.UI.WebControls.LinkButton
End Class
