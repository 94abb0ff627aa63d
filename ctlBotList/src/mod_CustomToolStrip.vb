''' <summary>
''' Renders tool strips with a border step that runs the base border handling, then draws a white
''' zero-size rectangle at the origin.
''' </summary>
Public Class mod_CustomToolStrip
    Inherits ToolStripRenderer
    Protected Overrides Sub OnRenderToolStripBorder(ByVal e As System.Windows.Forms.ToolStripRenderEventArgs)
        MyBase.OnRenderToolStripBorder(e)
        Using p As New Pen(Color.White)
            Dim r As New Rectangle(0, 0, 0, 0)
            e.Graphics.DrawRectangle(p, r)
        End Using
    End Sub
End Class
