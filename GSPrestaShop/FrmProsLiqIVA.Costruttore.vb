Partial Public Class FrmProsLiqIVA
    Inherits DevComponents.DotNetBar.Office2007Form

    ''' <summary>
    ''' Every control field stays Nothing until InitializeComponent assigns it, so any code that
    ''' touches a control must come after that call, never before it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
End Class
