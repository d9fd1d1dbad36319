Imports System.Runtime.InteropServices
Imports Cycles_Navigator.My

''' <summary>
''' Closing the login window or the main window ends the program: tried on the real program in a
''' process of its own, closed as the window manager's close button does (WM_DELETE_WINDOW).
''' </summary>
Public Class TestChiusura

    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal Nome As IntPtr) As IntPtr
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XInternAtom(ByVal Schermo As IntPtr, ByVal Nome As String, ByVal SoloSeEsiste As Boolean) As Long
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XSendEvent(ByVal Schermo As IntPtr, ByVal Finestra As Long, ByVal Propaga As Boolean, ByVal Maschera As Long, ByVal Evento() As Long) As Integer
    End Function
    <DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(ByVal Schermo As IntPtr) As Integer
    End Function

    Private Shared Function Xdotool(ByVal Argomenti As String) As String()
        Using P As Process = Process.Start(New ProcessStartInfo("xdotool", Argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim Uscita As String = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            Return Uscita.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    Private Shared Sub Chiudi_Finestra(ByVal Finestra As Long)
        Dim Schermo As IntPtr = XOpenDisplay(IntPtr.Zero)
        ' A ClientMessage event: type 33, window, WM_PROTOCOLS, format 32, WM_DELETE_WINDOW.
        Dim Ev(23) As Long
        Ev(0) = 33 : Ev(4) = Finestra : Ev(5) = XInternAtom(Schermo, "WM_PROTOCOLS", False) : Ev(6) = 32
        Ev(7) = XInternAtom(Schermo, "WM_DELETE_WINDOW", False)
        XSendEvent(Schermo, Finestra, False, 0, Ev)
        XCloseDisplay(Schermo)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Chiudere_La_Finestra_Termina_Il_Programma(ByVal FinestraPrincipale As Boolean)
        Dim Info As New ProcessStartInfo("mono", "Cycles_Navigator.exe") With {.UseShellExecute = False, .WorkingDirectory = Path.GetDirectoryName(GetType(FLogin).Assembly.Location)}
        Using Programma As Process = Process.Start(Info)
            Dim Finestre() As String = Xdotool("search --sync --onlyvisible --pid " & Programma.Id & " --name ""^ Cycles Navigator 3$""")
            If FinestraPrincipale Then
                Dim Pulsante As Rectangle = Nothing
                SuGui(Sub() Pulsante = MyProject.Forms.FLogin.BtnOffLine.Bounds)
                Xdotool("mousemove --window " & Finestre(0) & " " & (Pulsante.X + 10) & " " & (Pulsante.Y + 10) & " click 1")
                ' The start ends when the login window hides.
                Do While Xdotool("search --onlyvisible --pid " & Programma.Id & " --name ""^ Cycles Navigator 3$""").Length > 0
                    Threading.Thread.Sleep(200)
                Loop
                Finestre = Xdotool("search --onlyvisible --pid " & Programma.Id & " --name ""Navigator  V.*OffLine$""")
            End If
            Assert.False(Programma.HasExited)
            ' Mono gives a form more than one X window with its title: each is asked to close.
            For Each Finestra As String In Finestre
                Chiudi_Finestra(CLng(Finestra))
            Next
            Assert.True(Programma.WaitForExit(20000))
        End Using
    End Sub

End Class
