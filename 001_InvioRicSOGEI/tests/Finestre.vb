Imports System.Collections.ObjectModel
Imports System.Reflection
Imports InvioRicSOGEI
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the program's windows as a user would: starts Form_Main with command-line arguments and
''' closes the dialogs and message boxes that an action opens, handing each to the test first.
''' </summary>
Friend Module Finestre
    Public Function AvviaMain(ParamArray argomenti As String()) As Form_Main
        GetType(Microsoft.VisualBasic.ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).
            SetValue(Global.InvioRicSOGEI.My.MyProject.Application, New ReadOnlyCollection(Of String)(argomenti))
        Dim finestra As New Form_Main()
        Esegui(AddressOf finestra.Show)
        Return finestra
    End Function

    ''' <summary>Runs azione and returns the texts of the message boxes it showed.</summary>
    Public Function Esegui(azione As Action, Optional gestisci As Action(Of Form) = Nothing) As List(Of String)
        Dim messaggi As New List(Of String)
        Dim aperte = Application.OpenForms.Cast(Of Form)().ToList()
        Dim gestite As New HashSet(Of Form)
        Dim finite As New HashSet(Of Form)
        ' An exception that a window's event leaves unhandled counts as a message shown.
        Dim eccezione As Threading.ThreadExceptionEventHandler = Sub(s, e) messaggi.Add(e.Exception.Message)
        AddHandler Application.ThreadException, eccezione
        Using timer As New Timer With {.Interval = 100}
            ' Close is asked again on every tick: a window that is still being shown may ignore it.
            AddHandler timer.Tick,
                Sub()
                    For Each finestra In Application.OpenForms.Cast(Of Form)().Except(aperte).Where(Function(f) f.Visible).ToList()
                        Dim testo = finestra.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                        If testo IsNot Nothing Then
                            If gestite.Add(finestra) Then messaggi.Add(CStr(testo.GetValue(finestra)))
                            finestra.Close()
                        ElseIf finite.Contains(finestra) Then
                            finestra.Close()
                        ElseIf gestite.Add(finestra) Then
                            ' Handled after this tick, so that the timer goes on closing the
                            ' message boxes that the handling opens.
                            finestra.BeginInvoke(Sub()
                                                     If gestisci IsNot Nothing Then gestisci(finestra)
                                                     finite.Add(finestra)
                                                     ' One that the handling ended is left as the program leaves it.
                                                     If finestra.Visible Then finestra.Close()
                                                 End Sub)
                        End If
                    Next
                End Sub
            timer.Start()
            ' The window acted on is made the active one, as a user's click makes it: a dialog that it
            ' opens takes it as its owner.
            Dim sopra = aperte.LastOrDefault(Function(f) f.Visible)
            If sopra IsNot Nothing Then
                sopra.Activate()
                Dim limite = Date.Now.AddSeconds(3)
                While Form.ActiveForm IsNot sopra AndAlso Date.Now < limite
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While
            End If
            azione()
        End Using
        RemoveHandler Application.ThreadException, eccezione
        Return messaggi
    End Function

    ''' <summary>Runs xdotool on the display, for a program started in a process of its own.</summary>
    Public Function Xdotool(argomenti As String) As String
        Using processo = Process.Start(New ProcessStartInfo("timeout", "30 xdotool " & argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim uscita = processo.StandardOutput.ReadToEnd()
            processo.WaitForExit()
            Return uscita.Trim()
        End Using
    End Function

    Public Function Messaggio(azione As Action) As String
        Return String.Join(vbLf, Esegui(azione))
    End Function
End Module
