Option Strict On
Option Explicit On


Namespace Assignment4
Partial Public Class SubscribeTags

    '''<summary>
    '''grvTagSubscribe control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents grvTagSubscribe As Global.System.Web.UI.WebControls.GridView

    '''<summary>
    '''SqlDataSourceTags control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SqlDataSourceTags As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''lblMessage control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents lblMessage As Global.System.Web.UI.WebControls.Label
End Class
End Namespace
