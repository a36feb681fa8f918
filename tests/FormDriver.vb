Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Presses a button of the program's form as a user does, reading and closing each message box
''' that shows meanwhile, and reads what the label printer stand-in printed.
''' </summary>
Friend Module FormDriver

    Friend Const LabelFolder As String = "/tmp/labels"

    ''' <summary>Clicks the button; returns the texts of the message boxes it showed.</summary>
    Friend Function Click(ByVal button As Button) As List(Of String)
        Dim messages As New List(Of String)
        Dim watch As New Timer With {.Interval = 100}
        AddHandler watch.Tick,
            Sub()
                For Each open As Form In Application.OpenForms
                    If open.GetType().Name = "MessageBoxForm" Then
                        messages.Add(CStr(open.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(open)))
                        open.Close()
                        Exit For
                    End If
                Next
            End Sub
        watch.Start()
        Try
            button.PerformClick()
        Finally
            watch.Dispose()
        End Try
        Return messages
    End Function

    ''' <summary>Empties the stand-in printer's folder.</summary>
    Friend Sub ClearLabels()
        For Each label As String In Directory.GetFiles(LabelFolder)
            File.Delete(label)
        Next
    End Sub

    ''' <summary>Waits until the stand-in printer's folder holds count labels, for up to 30 s.</summary>
    Friend Function WaitForLabels(ByVal count As Integer) As String()
        Dim labels As String() = Directory.GetFiles(LabelFolder)
        Dim waited As Integer = 0
        While labels.Length < count AndAlso waited < 30000
            Threading.Thread.Sleep(200)
            waited += 200
            labels = Directory.GetFiles(LabelFolder)
        End While
        Return labels
    End Function

    ''' <summary>The text that Ghostscript reads from a printed label.</summary>
    Friend Function TextOf(ByVal label As String) As String
        Dim start As New ProcessStartInfo("gs", "-q -dNOPAUSE -dBATCH -sDEVICE=txtwrite -sOutputFile=- " & label) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .StandardOutputEncoding = Text.Encoding.UTF8}
        Using gs As Process = Process.Start(start)
            Dim output As String = gs.StandardOutput.ReadToEnd()
            gs.WaitForExit()
            Return output
        End Using
    End Function
End Module
