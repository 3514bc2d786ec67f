Partial Public Class manage_votes

    '''<summary>
    '''Header_html1 control.
    '''</summary>
    Protected WithEvents Header_html1 As Global.header_html

    '''<summary>
    '''Header1 control.
    '''</summary>
    Protected WithEvents Header1 As Global.header

    '''<summary>
    '''Left_menu1 control.
    '''</summary>
    Protected WithEvents Left_menu1 As Global.left_menu
End Class
