Imports System.Threading

''' <summary>
''' Helpers that drive the program's forms the way a user would, from the test's own thread.
''' </summary>
Module UI
    ''' <summary>Pumps the message loop until cond holds or the time runs out.</summary>
    Function WaitFor(cond As Func(Of Boolean), Optional ms As Integer = 5000) As Boolean
        Dim sw = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If cond() Then Return True
            Thread.Sleep(10)
        Loop While sw.ElapsedMilliseconds < ms
        Return cond()
    End Function

    ''' <summary>When a form of type T opens (for example inside a modal ShowDialog), runs act on it once.</summary>
    Sub WhenShown(Of T As Form)(act As Action(Of T))
        Dim tm As New System.Windows.Forms.Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms
                                    If TypeOf f Is T AndAlso f.Visible Then
                                        tm.Stop()
                                        act(DirectCast(f, T))
                                        Return
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub
End Module
