Imports System.Reflection

''' <summary>The main window as Sub Main opens it, and the calls a user's clicks make.</summary>
Public Module Ui

    ''' <summary>A new main window, shown, so that frmMain_Load has read tms_config.xml.</summary>
    Public Function OpenMain() As frmMain
        Dim f As New frmMain
        f.Show()
        Return f
    End Function

    ''' <summary>The main window with the corridor I-35W, NB (stations S1 to S4, one mile apart) clicked.</summary>
    Public Function OpenI35W() As frmMain
        Dim f = OpenMain()
        f.lstCorridors.SelectedIndex = 0
        Raise(f, "lstCorridors_Click")
        Return f
    End Function

    ''' <summary>Runs a handler that shows a message box, clicks the box away and returns its message.</summary>
    Public Function Message(f As Form, handler As String) As String
        Dim shown As String = Nothing
        Using t As New Timer With {.Interval = 50}
            AddHandler t.Tick, Sub()
                                   Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(w) w.GetType().Name = "MessageBoxForm")
                                   If box Is Nothing Then Return
                                   shown = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)
                                   box.Close()
                               End Sub
            t.Start()
            Raise(f, handler)
        End Using
        Return shown
    End Function

    ''' <summary>Runs a handler of the form as its control's event would.</summary>
    Public Sub Raise(f As Form, handler As String)
        f.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {f, EventArgs.Empty})
    End Sub

End Module

Public Class StartTests

    <Fact>
    Public Sub MainWindowListsCorridorsWithTwoOrMoreStationsAndPlotsEveryStation()
        Using f = OpenMain()
            Assert.Equal({"I-35W, NB", "I-94, EB"}, f.lstCorridors.Items.Cast(Of String)())
            Assert.Equal("All Stations", f.TChart1.Series(0).Title)
            Assert.Equal(7, f.TChart1.Series(0).Count)
            Assert.Equal(4974828.032, f.TChart1.Series(0).YValues(3), 3)
            Assert.Same(f.TChart1, f.Commander1.Chart)
            Assert.True(f.rdoRTMC.Checked)
        End Using
    End Sub

End Class
