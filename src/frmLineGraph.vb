''' <summary>
''' A line graph over the day: two series, the second on the right axis.
''' </summary>
Public Class frmLineGraph

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
End Class
