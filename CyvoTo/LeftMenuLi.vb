Imports System.Drawing

''' <summary>
''' One row of LeftMenu: its icon, its title and whether it carries the new badge.
''' </summary>
Public Class LeftMenuLi
    Public Property _Icon As Image
    Public Property _Title As String
    Public Property _IsNew As Boolean
    Public Sub New(ByVal Icon As Image, ByVal Title As String, Optional ByVal IsNew As Boolean = False)
        _Icon = Icon
        _Title = Title
        _IsNew = IsNew
    End Sub
End Class
