''' <summary>
''' ListView whose constructor enables buffered painting in two independently guarded steps.
''' </summary>
Public Class FlickerFreeListview
    Inherits ListView

    Sub New()
        MyBase.New()
        Try
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Catch ex As Exception

        End Try
        ' Separate Try so a SetStyle failure above does not skip this step.
        Try
            DoubleBuffered = True
        Catch ex As Exception

        End Try
    End Sub
End Class
