' Stand-in for the charting ActiveX control AxecGraphOcx.AxecGraph (there is no COM here).
' It is a plain picture box: it keeps the members the designer sets (OcxState and the
' ISupportInitialize calls of PictureBox), and the chart code draws the chart into its Image
' with GDI+.
Namespace AxecGraphOcx

    Public Class AxecGraph
        Inherits PictureBox

        ''' <summary>The saved ActiveX state; nothing reads it.</summary>
        Public Property OcxState As AxHost.State

    End Class

End Namespace
