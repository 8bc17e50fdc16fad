''' <summary>
''' A ListView whose protected DoubleBuffered property can be set from outside, which stops the
''' list from flickering while many rows are added.
''' </summary>
Public Class ListViewDoubleBuffered
    Inherits ListView

    Public Property DoubleBufferedPublic As Boolean
        Get
            Return Me.DoubleBuffered
        End Get
        Set(value As Boolean)
            Me.DoubleBuffered = value
        End Set
    End Property
End Class
