Option Strict On
Option Explicit On

Partial Public Class _default
    
    '''<summary>
    '''Required field for Designer support - do not modify
    '''the following declaration.
    '''</summary>
    Private designerPlaceholderDeclaration As Object
    
End Class
