''' <summary>
''' A Windows form that handles its own FormClosed event.
''' </summary>
Public Class QQGroup


    ''' <summary>
    ''' The empty body adds nothing to the default closing behavior.
    ''' </summary>
    Private Sub QQGroup_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed

    End Sub
End Class
