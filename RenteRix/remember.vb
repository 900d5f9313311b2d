''' <summary>
''' A two-state toggle drawn entirely by its background image: each mouse release flips _Isremember,
''' and its setter swaps in the on or off resource image. Every resize forces the height back to 38,
''' so only the width can change.
''' </summary>
Public Class remember

    Private Isremember As Boolean = False

    Public Property _Isremember() As Boolean
        Get
            Return Isremember
        End Get
        Set(ByVal value As Boolean)
            Isremember = value
            If value = True Then
                Me.BackgroundImage = My.Resources.toggle_on
            Else
                Me.BackgroundImage = My.Resources.toggle_off
            End If
        End Set
    End Property

    Private Sub remember_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub remember_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
        If _Isremember = True Then
            _Isremember = False
        Else
            _Isremember = True
        End If
    End Sub

    Private Sub remember_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.Height = 38
    End Sub
End Class
