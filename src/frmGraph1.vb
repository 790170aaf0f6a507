''' <summary>
''' The scatter graph of one detector: one point per minute, occupancy against count.
''' </summary>
Public Class frmGraph1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
End Class
