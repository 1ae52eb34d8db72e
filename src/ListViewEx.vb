''' <summary>
''' The queue's list: a ListView that the designer creates with the form's component container.
''' </summary>
Public Class ListViewEx
    Inherits ListView

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New()
        container.Add(Me)
    End Sub

End Class
