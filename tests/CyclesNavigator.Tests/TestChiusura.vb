Imports System.Runtime.InteropServices
Imports Cycles_Navigator.My

''' <summary>
''' Closing the login window or the main window ends the program: tried on the real program in a
''' process and on an X display of its own, closed as the window manager's close button does
''' (WM_DELETE_WINDOW).
''' </summary>
Public Class TestChiusura

    ''' <summary>
    ''' Chiudi_Finestra is the only caller of these four libX11 functions. They send the close
    ''' request straight to the test's own X server, so that no window manager or xdotool is needed
    ''' for the close.
    ''' </summary>
    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal Nome As String) As IntPtr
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

    ''' <summary>
    ''' X display name such as ":90". The test sets it before any call to Avvia. Avvia passes it to
    ''' every child process as DISPLAY, and Chiudi_Finestra opens the same display with
    ''' XOpenDisplay.
    ''' </summary>
    Private Schermo As String

    ''' <summary>
    ''' Shell execute is off so that standard output can be redirected and DISPLAY set. The working
    ''' directory is the folder of the assembly that holds FLogin, which is where the relative name
    ''' Cycles_Navigator.exe is looked up when mono starts it.
    ''' </summary>
    Private Function Avvia(ByVal Programma As String, ByVal Argomenti As String) As Process
        Dim Info As New ProcessStartInfo(Programma, Argomenti) With {.UseShellExecute = False, .RedirectStandardOutput = True, _
                                                                     .WorkingDirectory = Path.GetDirectoryName(GetType(FLogin).Assembly.Location)}
        Info.EnvironmentVariables("DISPLAY") = Schermo
        Return Process.Start(Info)
    End Function

    ''' <summary>
    ''' Output is read to the end before WaitForExit, so a child that fills the pipe cannot block. A
    ''' search prints one window id per line, so a search with no match returns an empty array.
    ''' </summary>
    Private Function Xdotool(ByVal Argomenti As String) As String()
        Using P As Process = Avvia("xdotool", Argomenti)
            Dim Uscita As String = P.StandardOutput.ReadToEnd()
            P.WaitForExit()
            Return Uscita.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function

    Private Sub Chiudi_Finestra(ByVal Finestra As Long)
        Dim X As IntPtr = XOpenDisplay(Schermo)
        ' A ClientMessage event: type 33, window, WM_PROTOCOLS, format 32, WM_DELETE_WINDOW.
        Dim Ev(23) As Long
        ' Long is 8 bytes, so the 24 elements have the size of an XEvent on a 64-bit system.
        ' Indexes 1 to 3 stay zero, index 4 is the window, 5 the message type, 6 the format and 7
        ' the first data item.
        Ev(0) = 33 : Ev(4) = Finestra : Ev(5) = XInternAtom(X, "WM_PROTOCOLS", False) : Ev(6) = 32
        Ev(7) = XInternAtom(X, "WM_DELETE_WINDOW", False)
        XSendEvent(X, Finestra, False, 0, Ev)
        XCloseDisplay(X)
    End Sub

    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub Chiudere_La_Finestra_Termina_Il_Programma(ByVal FinestraPrincipale As Boolean)
        ' The search starts at :90 and takes the first display number with no socket in
        ' /tmp/.X11-unix, so a display already in use is never reused.
        Dim N As Integer = 90
        Do While File.Exists("/tmp/.X11-unix/X" & N)
            N += 1
        Loop
        Schermo = ":" & N
        Using Xvfb As Process = Avvia("Xvfb", Schermo & " -screen 0 1280x1024x24")
            ' Xvfb creates its socket only when it accepts clients, so mono starts only after
            ' that.
            Do Until File.Exists("/tmp/.X11-unix/X" & N)
                Threading.Thread.Sleep(100)
            Loop
            Using Programma As Process = Avvia("mono", "Cycles_Navigator.exe")
                ' --sync makes xdotool wait until a visible window with exactly this title exists.
                ' The login window is therefore up before any click or close.
                Dim Finestre() As String = Xdotool("search --sync --onlyvisible --name ""^ Cycles Navigator 3$""")
                If FinestraPrincipale Then
                    Dim Pulsante As Rectangle = Nothing
                    ' The button's offsets are read from the FLogin of this test process and then
                    ' used on the separate program's window.
                    SuGui(Sub() Pulsante = MyProject.Forms.FLogin.BtnOffLine.Bounds)
                    Xdotool("mousemove --window " & Finestre(0) & " " & (Pulsante.X + 10) & " " & (Pulsante.Y + 10) & " click 1")
                    ' The start ends when the login window hides.
                    Do While Xdotool("search --onlyvisible --name ""^ Cycles Navigator 3$""").Length > 0
                        Threading.Thread.Sleep(200)
                    Loop
                    ' Once the login window has hidden, the windows to close are those of the main
                    ' form, whose title ends in OffLine.
                    Finestre = Xdotool("search --onlyvisible --name ""Navigator  V.*OffLine$""")
                End If
                ' Checked before the close, so a program that has already ended cannot pass the
                ' test.
                Assert.False(Programma.HasExited)
                ' Mono gives a form more than one X window with its title: each is asked to close.
                For Each Finestra As String In Finestre
                    Chiudi_Finestra(CLng(Finestra))
                Next
                ' WaitForExit returns False after 20 seconds, and that fails the test.
                Assert.True(Programma.WaitForExit(20000))
            End Using
            ' Disposing a Process does not end it, so the X server is killed explicitly.
            Xvfb.Kill()
        End Using
    End Sub

End Class
