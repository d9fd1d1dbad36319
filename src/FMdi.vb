''' <summary>
''' Main MDI window that hosts numbered plan child forms, the single-instance quote, history and
''' service forms, a toolbar of 24 plan buttons and a status strip with the socket's time label and
''' progress bar. Three timers drive background work: TmrDataOra starts a thread that pushes the
''' server time and a cycling progress count back to the UI through Invoke, TmrQuoteSott starts a
''' SQL download thread only while ClientSocket is connected, and TmrSocket polls the socket on the
''' UI thread. Open plans are tracked in shared arrays (MForm, DatiBattlForm, CoordFormBattl,
''' QtFormBattl) that the buttons, the underlying filter and the three layout commands read and
''' update. A plan child is recognised by "Battl" at characters 2 to 6 of its Name and found again
''' by the "Battl. n " text in its caption. Closing aborts the worker threads, disposes the
''' children, closes socket and SQL, then ends the process.
''' </summary>
Public Class FMdi

    ''' <summary>
    ''' Win32 SendMessage declared with plain Integer wParam and lParam; in this class only
    ''' ChangeProgBarColor calls it.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    End Function

    ''' <summary>
    ''' Sends message &amp;H410 to the bar's native window with the enum value as wParam and 0 as
    ''' lParam. Reading Barra.Handle creates the native handle if the bar does not have one yet.
    ''' </summary>
    Private Shared Sub ChangeProgBarColor(ByVal Barra As ProgressBar, ByVal Colore As ProgressBarColor)
        SendMessage(Barra.Handle, &H410, Colore, 0)
    End Sub


    ''' <summary>
    ''' The numeric values are sent unchanged as wParam by ChangeProgBarColor, so renumbering a
    ''' member changes which state the bar receives.
    ''' </summary>
    Public Enum ProgressBarColor As Integer
        Green = 1   'PBS_NORMAL = 1   -> Green color (defautl color)
        Red = 2     'PBS_ERROR = 2         -> Red color
        Yellow = 3  'PBS_PAUSED = 3     -> Yellow color
    End Enum

    ''' <summary>
    ''' Each reference is replaced by a new thread on every timer tick and set back to Nothing by
    ''' the routine when it ends; FormClosing aborts whatever reference is still held.
    ''' </summary>
    Public ThreadSqlRealTime As System.Threading.Thread = Nothing
    Public ThreadDataOra As System.Threading.Thread = Nothing
    Public ThreadSocket As System.Threading.Thread = Nothing


    ''' <summary>
    ''' Sets the startup look: hides the services button and two labels, colours the window, turns
    ''' it into a maximised MDI container, fixes toolbar button widths and fills the underlying
    ''' filter combo.
    ''' </summary>
    Private Sub FMdi_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        TSServizi.Visible = False

        ToolStripLabel1.Visible = False
        ToolStripLabel2.Visible = False


        ' RGB packs red, green and blue into an OLE colour value, and FromOle turns it back into a
        ' Color, here 54,61,65.
        Me.BackColor = System.Drawing.ColorTranslator.FromOle(RGB(54, 61, 65))

        LblDataOraSock.BackColor = Color.White
        StatusStrip1.BackColor = Color.White

        ' Setting IsMdiContainer to True adds the MdiClient control to Controls, so it must come
        ' before the loop below that looks for it.
        Me.IsMdiContainer = True
        Me.WindowState = FormWindowState.Maximized

        ' The MDI client area is its own control and keeps its own background, so it is repainted
        ' to match. Assigning each control to an MdiClient variable throws InvalidCastException
        ' for every other control type, and that exception is ignored, leaving only the MdiClient
        ' changed.
        Dim ctl As Control
        For Each ctl In Controls
            Try
                Dim c As MdiClient = ctl
                c.BackColor = Me.BackColor
            Catch exc As InvalidCastException
            End Try
        Next ctl


        ' AutoSize is turned off so the fixed Width of 90 holds; with AutoSize on, each button
        ' would resize whenever Carica_Nomi_Sottostanti_Sui_TsBtn changes its text.
        TSBtn1.AutoSize = False
        TSBtn2.AutoSize = False
        TSBtn3.AutoSize = False
        TSBtn4.AutoSize = False
        TSBtn5.AutoSize = False
        TSBtn6.AutoSize = False
        TSBtn7.AutoSize = False
        TSBtn8.AutoSize = False
        TSBtn9.AutoSize = False
        TSBtn10.AutoSize = False
        TSBtn11.AutoSize = False
        TSBtn12.AutoSize = False
        TSBtn13.AutoSize = False
        TSBtn14.AutoSize = False
        TSBtn15.AutoSize = False
        TSBtn16.AutoSize = False
        TSBtn17.AutoSize = False
        TSBtn18.AutoSize = False
        TSBtn19.AutoSize = False
        TSBtn20.AutoSize = False
        TSBtn21.AutoSize = False
        TSBtn22.AutoSize = False
        TSBtn23.AutoSize = False
        TSBtn24.AutoSize = False

        TSBtn1.Width = 90
        TSBtn2.Width = 90
        TSBtn3.Width = 90
        TSBtn4.Width = 90
        TSBtn5.Width = 90
        TSBtn6.Width = 90
        TSBtn7.Width = 90
        TSBtn8.Width = 90
        TSBtn9.Width = 90
        TSBtn10.Width = 90
        TSBtn11.Width = 90
        TSBtn12.Width = 90
        TSBtn13.Width = 90
        TSBtn14.Width = 90
        TSBtn15.Width = 90
        TSBtn16.Width = 90
        TSBtn17.Width = 90
        TSBtn18.Width = 90
        TSBtn19.Width = 90
        TSBtn20.Width = 90
        TSBtn21.Width = 90
        TSBtn22.Width = 90
        TSBtn23.Width = 90
        TSBtn24.Width = 90

        ' Reads QtSot and NomeSot, so the underlying names must already be loaded when the form
        ' loads.
        Carica_TSCombo_Sottostanti()

    End Sub


    ''' <summary>
    ''' Shutdown order: worker threads are aborted and their references cleared, BloccoChiusura is
    ''' raised, children are disposed, socket and SQL are closed, and End stops the process at once
    ''' without returning to the caller.
    ''' </summary>
    Private Sub FMdi_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try

            If ThreadSqlRealTime IsNot Nothing Then ThreadSqlRealTime.Abort()
            If ThreadDataOra IsNot Nothing Then ThreadDataOra.Abort()
            If ThreadSocket IsNot Nothing Then ThreadSocket.Abort()
            ' FRealTime is the project's default instance of that form, so its thread is reached
            ' through that shared instance.
            If FRealTime.ThreadVisQuoteSott IsNot Nothing Then FRealTime.ThreadVisQuoteSott.Abort()

            If ThreadSqlRealTime IsNot Nothing Then ThreadSqlRealTime = Nothing
            If ThreadDataOra IsNot Nothing Then ThreadDataOra = Nothing
            If ThreadSocket IsNot Nothing Then ThreadSocket = Nothing
            If FRealTime.ThreadVisQuoteSott IsNot Nothing Then FRealTime.ThreadVisQuoteSott = Nothing

            ' Shared flag raised before any child is disposed.
            BloccoChiusura = True

            Dim i As Form
            ' Children are disposed rather than closed, so their FormClosing and FormClosed events
            ' are not raised.
            For Each i In MdiChildren
                i.Dispose()
            Next

            Chiude_Sock()
            Chiude_Sql()

            End
        Catch ex As Exception
            ' If any step above throws, the threads are aborted again and the process still ends,
            ' but socket and SQL are not closed on this path.
            If ThreadSqlRealTime IsNot Nothing Then ThreadSqlRealTime.Abort()
            If ThreadDataOra IsNot Nothing Then ThreadDataOra.Abort()
            If ThreadSocket IsNot Nothing Then ThreadSocket.Abort()
            If FRealTime.ThreadVisQuoteSott IsNot Nothing Then FRealTime.ThreadVisQuoteSott.Abort()

            If ThreadSqlRealTime IsNot Nothing Then ThreadSqlRealTime = Nothing
            If ThreadDataOra IsNot Nothing Then ThreadDataOra = Nothing
            If ThreadSocket IsNot Nothing Then ThreadSocket = Nothing
            If FRealTime.ThreadVisQuoteSott IsNot Nothing Then FRealTime.ThreadVisQuoteSott = Nothing

            End

        End Try
    End Sub

    ''' <summary>
    ''' Labels toolbar button i for each plan 1..QtFormBattl. DatiBattlForm(i, 1) holds an index
    ''' into NomeSot; 0 means no underlying and gives "Battl. i" with Col(0) and Col(1). Otherwise
    ''' the underlying's name is appended and the back colour comes from Col shifted by 19. Example:
    ''' plan 3 with underlying 2 becomes "Battl. 3 " &amp; NomeSot(2), BackColor Col(21), ForeColor
    ''' Col(19). Only indices 1 to 24 have a Case, so a plan number above 24 leaves no button
    ''' changed.
    ''' </summary>
    Public Sub Carica_Nomi_Sottostanti_Sui_TsBtn()

        Dim i As Integer
        For i = 1 To QtFormBattl
            Select Case i
                Case 1
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn1.Text = "Battl. " & i
                        TSBtn1.BackColor = Col(0)
                        TSBtn1.ForeColor = Col(1)
                    Else
                        TSBtn1.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        ' Col must have at least 19 + the highest underlying index + 1 entries,
                        ' because the colour index is the underlying index plus 19.
                        TSBtn1.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn1.ForeColor = Col(19)
                    End If
                Case 2
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn2.Text = "Battl. " & i
                        TSBtn2.BackColor = Col(0)
                        TSBtn2.ForeColor = Col(1)
                    Else
                        TSBtn2.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn2.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn2.ForeColor = Col(19)
                    End If
                Case 3
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn3.Text = "Battl. " & i
                        TSBtn3.BackColor = Col(0)
                        TSBtn3.ForeColor = Col(1)
                    Else
                        TSBtn3.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn3.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn3.ForeColor = Col(19)
                    End If
                Case 4
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn4.Text = "Battl. " & i
                        TSBtn4.BackColor = Col(0)
                        TSBtn4.ForeColor = Col(1)
                    Else
                        TSBtn4.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn4.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn4.ForeColor = Col(19)
                    End If
                Case 5
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn5.Text = "Battl. " & i
                        TSBtn5.BackColor = Col(0)
                        TSBtn5.ForeColor = Col(1)
                    Else
                        TSBtn5.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn5.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn5.ForeColor = Col(19)
                    End If
                Case 6
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn6.Text = "Battl. " & i
                        TSBtn6.BackColor = Col(0)
                        TSBtn6.ForeColor = Col(1)
                    Else
                        TSBtn6.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn6.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn6.ForeColor = Col(19)
                    End If
                Case 7
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn7.Text = "Battl. " & i
                        TSBtn7.BackColor = Col(0)
                        TSBtn7.ForeColor = Col(1)
                    Else
                        TSBtn7.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn7.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn7.ForeColor = Col(19)
                    End If
                Case 8
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn8.Text = "Battl. " & i
                        TSBtn8.BackColor = Col(0)
                        TSBtn8.ForeColor = Col(1)
                    Else
                        TSBtn8.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn8.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn8.ForeColor = Col(19)
                    End If
                Case 9
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn9.Text = "Battl. " & i
                        TSBtn9.BackColor = Col(0)
                        TSBtn9.ForeColor = Col(1)
                    Else
                        TSBtn9.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn9.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn9.ForeColor = Col(19)
                    End If
                Case 10
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn10.Text = "Battl. " & i
                        TSBtn10.BackColor = Col(0)
                        TSBtn10.ForeColor = Col(1)
                    Else
                        TSBtn10.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn10.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn10.ForeColor = Col(19)
                    End If
                Case 11
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn11.Text = "Battl. " & i
                        TSBtn11.BackColor = Col(0)
                        TSBtn11.ForeColor = Col(1)
                    Else
                        TSBtn11.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn11.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn11.ForeColor = Col(19)
                    End If
                Case 12
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn12.Text = "Battl. " & i
                        TSBtn12.BackColor = Col(0)
                        TSBtn12.ForeColor = Col(1)
                    Else
                        TSBtn12.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn12.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn12.ForeColor = Col(19)
                    End If
                Case 13
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn13.Text = "Battl. " & i
                        TSBtn13.BackColor = Col(0)
                        TSBtn13.ForeColor = Col(1)
                    Else
                        TSBtn13.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn13.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn13.ForeColor = Col(19)
                    End If
                Case 14
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn14.Text = "Battl. " & i
                        TSBtn14.BackColor = Col(0)
                        TSBtn14.ForeColor = Col(1)
                    Else
                        TSBtn14.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn14.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn14.ForeColor = Col(19)
                    End If
                Case 15
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn15.Text = "Battl. " & i
                        TSBtn15.BackColor = Col(0)
                        TSBtn15.ForeColor = Col(1)
                    Else
                        TSBtn15.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn15.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn15.ForeColor = Col(19)
                    End If
                Case 16
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn16.Text = "Battl. " & i
                        TSBtn16.BackColor = Col(0)
                        TSBtn16.ForeColor = Col(1)
                    Else
                        TSBtn16.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn16.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn16.ForeColor = Col(19)
                    End If
                Case 17
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn17.Text = "Battl. " & i
                        TSBtn17.BackColor = Col(0)
                        TSBtn17.ForeColor = Col(1)
                    Else
                        TSBtn17.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn17.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn17.ForeColor = Col(19)
                    End If
                Case 18
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn18.Text = "Battl. " & i
                        TSBtn18.BackColor = Col(0)
                        TSBtn18.ForeColor = Col(1)
                    Else
                        TSBtn18.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn18.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn18.ForeColor = Col(19)
                    End If
                Case 19
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn19.Text = "Battl. " & i
                        TSBtn19.BackColor = Col(0)
                        TSBtn19.ForeColor = Col(1)
                    Else
                        TSBtn19.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn19.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn19.ForeColor = Col(19)
                    End If
                Case 20
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn20.Text = "Battl. " & i
                        TSBtn20.BackColor = Col(0)
                        TSBtn20.ForeColor = Col(1)
                    Else
                        TSBtn20.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn20.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn20.ForeColor = Col(19)
                    End If
                Case 21
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn21.Text = "Battl. " & i
                        TSBtn21.BackColor = Col(0)
                        TSBtn21.ForeColor = Col(1)
                    Else
                        TSBtn21.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn21.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn21.ForeColor = Col(19)
                    End If
                Case 22
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn22.Text = "Battl. " & i
                        TSBtn22.BackColor = Col(0)
                        TSBtn22.ForeColor = Col(1)
                    Else
                        TSBtn22.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn22.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn22.ForeColor = Col(19)
                    End If
                Case 23
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn23.Text = "Battl. " & i
                        TSBtn23.BackColor = Col(0)
                        TSBtn23.ForeColor = Col(1)
                    Else
                        TSBtn23.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn23.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn23.ForeColor = Col(19)
                    End If
                Case 24
                    If DatiBattlForm(i, 1) = 0 Then
                        TSBtn24.Text = "Battl. " & i
                        TSBtn24.BackColor = Col(0)
                        TSBtn24.ForeColor = Col(1)
                    Else
                        TSBtn24.Text = "Battl. " & i & " " & NomeSot(DatiBattlForm(i, 1))
                        TSBtn24.BackColor = Col(DatiBattlForm(i, 1) + 19)
                        TSBtn24.ForeColor = Col(19)
                    End If
            End Select

        Next i

    End Sub

    ''' <summary>
    ''' Item 0 is "Vis. Tutti" and item k is "Vis. " &amp; NomeSot(k), so SelectedIndex k maps
    ''' straight to underlying k, which the filter handler relies on.
    ''' </summary>
    Private Sub Carica_TSCombo_Sottostanti()

        TSCmbSott.Items.Add("Vis. Tutti")

        For i As Integer = 1 To QtSot Step 1
            TSCmbSott.Items.Add("Vis. " & NomeSot(i))
        Next

        ' Giving the combo text that matches item 0 can select it and raise SelectedIndexChanged;
        ' the handler's BloccoAvvio check decides whether that opens any plans.
        TSCmbSott.Text = "Vis. Tutti"
    End Sub

    ' <summary>
    ' Visualizza solo i BattlePlan che contengono il sottostante selezionato
    ' Chiude i BattlePlan che non contengono piu' il sottostante selezionato
    ' </summary>
    Private Sub TSCmbSott_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TSCmbSott.SelectedIndexChanged
        ' While BloccoAvvio is set the filter does nothing, so no plans are opened or closed.
        If BloccoAvvio Then Return

        Try
            ' Index 0 means show all; any other index filters by the underlying at that position.
            Dim sottosele As Integer = TSCmbSott.SelectedIndex

            If sottosele <> 0 Then
                Dim form As Form

                For Each form In Me.MdiChildren
                    ' Substring(1, 5) reads characters 2 to 6 of the Name, so a name such as
                    ' "FBattl" matches. A Name shorter than six characters makes Substring throw,
                    ' which the Try here catches, stopping the rest of the handler.
                    If form.Name.Substring(1, 5) = "Battl" Then
                        Dim textform As String = form.Text
                        ' Removes the "Vis. " prefix from the selected item, leaving only the
                        ' underlying's name to search for in the caption.
                        Dim textcb As String = Replace(TSCmbSott.Items(sottosele), "Vis. ", "")
                        ' InStr returns 0 when the name does not occur anywhere in the caption,
                        ' and only then is the plan closed; the match is on a substring, so a name
                        ' contained inside a longer name also counts as found.
                        If InStr(textform, textcb) = 0 Then
                            form.Close()
                        End If
                    End If
                Next
            End If


            Dim i As Integer
            ' Second pass opens plans not yet open (MForm(i) False): with a filter, only those
            ' whose DatiBattlForm(i, 0) text contains the underlying's name; with "Vis. Tutti",
            ' every closed plan.
            For i = 1 To QtFormBattl
                If MForm(i) = False Then
                    If sottosele <> 0 Then
                        Dim testo As String = DatiBattlForm(i, 0)
                        Dim textcb As String = Replace(TSCmbSott.Items(sottosele), "Vis. ", "")
                        If InStr(testo, textcb) <> 0 Then
                            ' Perl'indice che vogliamo trattare é uguale a quell'if che vogliamo 
                            'sottosele e' uguale all'indice che voglio trattare, che'e' diverso da 0
                            Dim FBattl As New FBattl
                            FBattl.MdiParent = Me
                            FBattl.FormBorderStyle = FormBorderStyle.SizableToolWindow
                            ' The caption is two spaces, "Battl. i" and a trailing space. The
                            ' trailing space keeps later InStr lookups exact: "Battl. 1 " is not
                            ' found in "  Battl. 10 ", because "0" follows the "1".
                            FBattl.Text = "  Battl. " & i & " "
                            FBattl.StartPosition = FormStartPosition.Manual
                            FBattl.Show()
                            ' Marks plan i as open so another pass or a button click does not
                            ' create a second form for it.
                            MForm(i) = True

                        End If
                    Else
                        Dim FBattl As New FBattl
                        FBattl.MdiParent = Me
                        FBattl.FormBorderStyle = FormBorderStyle.SizableToolWindow
                        FBattl.Text = "  Battl. " & i & " "
                        FBattl.StartPosition = FormStartPosition.Manual
                        FBattl.Show()
                        MForm(i) = True

                    End If

                End If

            Next i
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Calls the receive routine directly on the UI thread; no thread is created and ThreadSocket
    ''' is only cleared.
    ''' </summary>
    Private Sub TmrSocket_Tick(sender As Object, e As EventArgs) Handles TmrSocket.Tick
        Routine_Ricezione_ClientSock()

    End Sub


    ''' <summary>
    ''' Clears ThreadSocket whether Ricezione_ClientSock returns or throws; exceptions are
    ''' swallowed, so one failed receive does not stop later ticks.
    ''' </summary>
    Private Sub Routine_Ricezione_ClientSock()
        Try
            Ricezione_ClientSock()

            ThreadSocket = Nothing
        Catch ex As Exception
            ThreadSocket = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Each tick creates and starts a new thread and overwrites the reference, so FormClosing can
    ''' abort only the most recent one.
    ''' </summary>
    Private Sub TmrDataOra_Tick(sender As Object, e As EventArgs) Handles TmrDataOra.Tick
        ThreadDataOra = New System.Threading.Thread(AddressOf Routine_ThreadDataOra)
        ThreadDataOra.Start()
    End Sub


    ''' <summary>
    ''' Runs on a worker thread, where InvokeRequired is True, so both updates go through Invoke,
    ''' which waits until the UI thread has run the delegate. The reference is cleared on success
    ''' and on any exception.
    ''' </summary>
    Private Sub Routine_ThreadDataOra()
        Try

            'allow the BackgroundThread to create an instance of the delegate and use it to invoke the Form

            Dim Dele_vis_datora As New DelegateDataOra(AddressOf Visualizza_Data_Ora_Server)
            Dim DelePBarSock As New DelegatePBarSock(AddressOf Visualizza_PBarSock)


            ' Visualizza a video i dati di testa del server
            If LblDataOraSock.InvokeRequired Then
                ' Passes the server time string held in SotRT(0, 1) to Visualizza_Data_Ora_Server
                ' on the UI thread.
                Invoke(Dele_vis_datora, SotRT(0, 1))
            Else
                LblDataOraSock.Text = SotRT(0, 1)
            End If

            'visulaizza a video la PBarSock
            If PBarSock.InvokeRequired Then
                ' ContPBarSock is passed as the argument, but Visualizza_PBarSock ignores it and
                ' advances the shared counter itself.
                Invoke(DelePBarSock, ContPBarSock)
            Else
                ' Reached only when called on the UI thread; it shows the counter without
                ' advancing it, and values above Maximum are skipped.
                If ContPBarSock <= PBarSock.Maximum Then PBarSock.Value = ContPBarSock
            End If


            ThreadDataOra = Nothing
        Catch ex As Exception
            ThreadDataOra = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Signature must match Visualizza_Data_Ora_Server, since Routine_ThreadDataOra builds this
    ''' delegate from it.
    ''' </summary>
    Public Delegate Sub DelegateDataOra(ByVal [string] As [String])

    ''' <summary>
    ''' The label changes only while ClientSocket.Connected is True; otherwise it keeps whatever
    ''' TmrQuoteSott last wrote.
    ''' </summary>
    Private Sub Visualizza_Data_Ora_Server(ByVal DataOra As [String])
        'async Invokes the specified delegate

        'visulizza la Data Ora se Sock e' connesso
        If ClientSocket.Connected Then LblDataOraSock.Text = DataOra

    End Sub

    ''' <summary>
    ''' Signature must match Visualizza_PBarSock for the delegate built in Routine_ThreadDataOra.
    ''' </summary>
    Public Delegate Sub DelegatePBarSock(ByVal progress As Integer)

    ''' <summary>
    ''' Advances the shared counter by 100 on each call and wraps it. Values run 0, 100, up to 600,
    ''' then 0 again, and the bar shows a value only when it is no greater than Maximum.
    ''' </summary>
    Private Sub Visualizza_PBarSock(ByVal progress As Integer)

        'async Invokes the specified delegate
        ' EmulaProg  PBarSock

        'visualizza a video
        Try
            ' Reset to -100 so the addition below lands on 0. Example: 600 becomes -100, then 0.
            If ContPBarSock >= 600 Then   'Sqlfin ricerca le quotazioni Sql ogni minuto
                ContPBarSock = -100
            End If
            ContPBarSock = ContPBarSock + 100
            If ContPBarSock <= PBarSock.Maximum Then PBarSock.Value = ContPBarSock

        Catch ex As Exception
            ' If setting Value fails, for example below the bar's Minimum, the counter and the bar
            ' are both set to full.
            ContPBarSock = PBarSock.Maximum
            PBarSock.Value = PBarSock.Maximum


        End Try

    End Sub

    Public Delegate Sub DelegateSocket(ByVal [string] As [String])

    ''' <summary>
    ''' Connected: starts a new thread running Scarica_Dati_Sql_RealTime. Not connected: writes "Non
    ''' Connesso", fills the bar and switches it to the red state through ChangeProgBarColor.
    ''' </summary>
    Private Sub TmrQuoteSott_Tick(sender As Object, e As EventArgs) Handles TmrQuoteSott.Tick
        If ClientSocket.Connected Then

            ' A new thread is created on every connected tick and the reference is overwritten.
            ThreadSqlRealTime = New System.Threading.Thread(AddressOf Scarica_Dati_Sql_RealTime)
            ThreadSqlRealTime.Start()

        Else
            LblDataOraSock.Text = "Non Connesso"
            PBarSock.Value = PBarSock.Maximum

            ChangeProgBarColor(PBarSock, ProgressBarColor.Red)

        End If


    End Sub

    ''' <summary>
    ''' One handler serves all 24 buttons. The plan number comes from the button's Name: "TSBtn7"
    ''' loses "TSBtn" and Val gives 7. The plan is opened if needed, brought to front, and then
    ''' every plan is shifted so that it fits the window.
    ''' </summary>
    Private Sub Btn_Battleplan(ByVal sender As Object, ByVal e As EventArgs) Handles TSBtn1.Click, TSBtn2.Click, TSBtn3.Click, TSBtn4.Click, TSBtn5.Click, TSBtn6.Click, TSBtn7.Click, TSBtn8.Click, TSBtn9.Click, TSBtn10.Click, TSBtn11.Click, TSBtn12.Click, TSBtn13.Click, TSBtn14.Click, TSBtn15.Click, TSBtn16.Click, TSBtn17.Click, TSBtn18.Click, TSBtn19.Click, TSBtn20.Click, TSBtn21.Click, TSBtn22.Click, TSBtn23.Click, TSBtn24.Click

        'Determiniamo quale button é stato premuto
        Dim TSBtn As ToolStripButton = CType(sender, ToolStripButton)

        'Trasformiamo il nome del button in valore numerico intero
        Dim Index As Integer = Val(Replace(TSBtn.Name, "TSBtn", ""))

        ' Opens plan Index only if MForm says it is closed, and marks it open before Show.
        If MForm(Index) = False Then
            Dim FBattl As New FBattl
            FBattl.MdiParent = Me
            FBattl.FormBorderStyle = FormBorderStyle.SizableToolWindow
            FBattl.Text = "  Battl. " & Index & " "
            FBattl.StartPosition = FormStartPosition.Manual
            MForm(Index) = True
            FBattl.Show()
        End If

        ' Outside the If block the local variable is out of scope, so FBattl here refers to the
        ' project's default instance of that form, not the one just created.
        FBattl.Focus()
        Dim form As Form
        ' Finds the open plan whose caption contains "Battl. Index " and focuses it; the trailing
        ' space keeps plan 1 from matching plan 10.
        For Each form In Me.MdiChildren
            If form.Name.Substring(1, 5) = "Battl" Then
                Dim textform As String = form.Text
                Dim TitoloBattl As String = "Battl. " & Index & " "
                If InStr(textform, TitoloBattl) <> 0 Then
                    form.Focus()
                    Exit For
                End If
            End If
        Next

        'Rirposizione delle FormBattl

        For Each form In Me.MdiChildren
            ' Second pass over the same caption match computes one vertical shift SpYT and one
            ' horizontal shift SpXL that bring the selected plan inside the window, then applies
            ' them to every plan so their relative layout is kept.
            If form.Name.Substring(1, 5) = "Battl" Then
                Dim TitoloBattl As String = "Battl. " & Index & " "
                If InStr(form.Text, TitoloBattl) <> 0 Then

                    ' Me.Width Larghezza la tollerabile è pari alla MidiForm menu 12
                    ' Me.Left Margind del form midi da zero
                    ' Me.Height Altezza la tollerabile è pari alla MidiForm menu 12 + 140 pix
                    ' Me.Top Altezza Ordinata


                    Dim LimSx As Double = 0
                    ' Horizontal limits are 0 and the window width minus 12; the vertical limits
                    ' below are 0 and the window height.
                    Dim LimDx As Double = Me.Width - 12

                    ' AIs and ADs are the plan's left and right edges, APs and AFs its top and
                    ' bottom.
                    Dim AIs As Double = form.Left
                    Dim ADs As Double = form.Left + form.Width
                    Dim ASu As Double = 0
                    Dim AGi As Double = Me.Height

                    Dim APs As Double = form.Top
                    Dim AFs As Double = form.Top + form.Height


                    Dim SpYT As Double = 0


                    ' Bottom past the window height: if moving up by the overflow plus a 140-pixel
                    ' margin keeps the top above 0, SpYT is that amount. Otherwise SpYT equals the
                    ' top, which sends the plan to 0. Example: height 900, top 700, form height
                    ' 400 gives overflow 200, 700 - 200 - 140 = 360 > 0, SpYT = 340, new top 360.
                    If AFs > AGi Then       ' se parte dei form a destra esce oltre il limite di schermata allora
                        If APs - (AFs - AGi) - 140 > ASu Then
                            SpYT = -(Me.Height - APs - form.Height) + 140
                        Else
                            SpYT = APs
                        End If
                    End If

                    ' A top above 0 gives a negative SpYT, and subtracting it moves the plan down
                    ' to 0. Example: top -50 becomes 0.
                    If APs < ASu Then SpYT = APs

                    'se parte dei form a destra esce oltre il limite di schermata allora
                    Dim SpXL As Double
                    ' Left edge past 0: SpXO becomes the leftmost Left among all plans, which
                    ' includes this one, so it is never greater than AIs. If another plan is
                    ' further left and shifting everything right by -SpXO keeps this plan inside,
                    ' that shift is used; otherwise this plan is centred. With none further left,
                    ' SpXL = -AIs puts it at 0.
                    If AIs < LimSx Then      ' se parte dei form a sinistra esce oltre il limite di schermata allora

                        Dim SpXO As Double = AIs
                        Dim FInX As Form
                        For Each FInX In Me.MdiChildren
                            If FInX.Name.Substring(1, 5) = "Battl" Then
                                If FInX.Left < SpXO Then SpXO = FInX.Left
                            End If
                        Next

                        If SpXO < AIs Then      ' se ci sono nuovi form piu aa sinistra dell'attuale allora
                            'se con il nuovo margine non esce ...
                            If ADs + (-SpXO + LimSx) < LimDx Then
                                ' Example: this plan at -100 and another at -300: SpXL = 300, so
                                ' the leftmost plan lands at 0 and this one at 200, if its right
                                ' edge then stays inside.
                                SpXL = -SpXO
                            Else
                                ' riallinea a sinistra l'attuale 
                                SpXL = -AIs + Int((LimDx - LimSx) / 2) - Int((form.Width) / 2)

                            End If
                        Else
                            ' Example: AIs = -200 and no plan further left gives SpXL = 200; every
                            ' plan moves right 200 and this one lands at 0.
                            SpXL = -SpXO
                        End If  'If SpXO < AIs Then      ' se ci sono nuovi form piu a sinistra dell'attuale allora
                    End If  'If AIs < LimSx Then      ' se parte dei form a sinistra esce oltre il limite di schermata allora


                    ' Right edge past the limit: SpXO becomes the rightmost right edge of all
                    ' plans. The shift to the left (subtracted below) is that edge minus the limit
                    ' plus 30, when this plan's left edge stays above 0; otherwise this plan is
                    ' centred. Example: limit 1188 and right edge 1300 gives SpXL = 142, right
                    ' edge 1158.
                    If ADs > LimDx Then      ' se parte dei form a destra esce oltre il limite di schermata allora

                        Dim SpXO As Double = ADs
                        Dim FInX As Form
                        For Each FInX In Me.MdiChildren
                            If FInX.Name.Substring(1, 5) = "Battl" Then
                                If FInX.Left + FInX.Width > SpXO Then SpXO = FInX.Left + FInX.Width
                            End If
                        Next

                        If SpXO > ADs Then      ' se ci sono nuovi form piu a destra dell'attuale allora
                            'se con il nuovo margine non esce ...
                            If AIs - (SpXO - LimDx) > LimSx Then
                                SpXL = SpXO - LimDx + 30
                            Else
                                'riallinea tutto a sinistra
                                SpXL = Int((ADs - AIs) / 2) + AIs - Int((LimDx - LimSx) / 2)
                            End If
                        Else
                            ' When no plan reaches further right than this one, the shift is its
                            ' own overflow plus 30.
                            SpXL = SpXO - LimDx + 30
                        End If  'If SpXO > ADs Then      ' se ci sono nuovi form piu a destra dell'attuale allora

                    End If  'If ADs > LimDx Then      ' se parte dei form a destra esce oltre il limite di schermata allora

                    ' SpXL starts at 0 as a Double. It is added when the left edge overflowed and
                    ' subtracted when the right edge did; if both overflowed, the right-side value
                    ' is both added and subtracted, giving no horizontal move.
                    Dim FChi As Form
                    For Each FChi In Me.MdiChildren
                        If FChi.Name.Substring(1, 5) = "Battl" Then
                            If AIs < LimSx Then FChi.Left = FChi.Left + SpXL
                            If ADs > LimDx Then FChi.Left = FChi.Left - SpXL
                            FChi.Top = FChi.Top - SpYT

                        End If
                    Next


                    ' The matched child must be an FBattl, or CType throws InvalidCastException.
                    CType(form, FBattl).Disegna_BordoFocus()

                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' FRealTime is the default instance, so there is only one quote form: the first click makes it
    ''' an MDI child and shows it, and later clicks only focus it.
    ''' </summary>
    Private Sub BtnQuotazioni_Click(sender As Object, e As EventArgs) Handles TSBtnQuotazioni.Click
        If FRealTime.Visible = False Then
            FRealTime.MdiParent = Me
            FRealTime.FormBorderStyle = FormBorderStyle.SizableToolWindow
            FRealTime.Show()
        Else
            FRealTime.Focus()
        End If
    End Sub


    ' Toolstripbutton per richiamare Form Storico
    Private Sub TSBtnStorico_Click(sender As Object, e As EventArgs) Handles TSBtnStorico.Click
        ' Same single-instance pattern for the default FStorico instance.
        If FStorico.Visible = False Then
            FStorico.MdiParent = Me
            FStorico.FormBorderStyle = FormBorderStyle.SizableToolWindow
            FStorico.Show()
        Else
            FStorico.Focus()
        End If
    End Sub

    ' Toolstripbutton per richiamare Form dei Servizi
    Private Sub TSServizi_Click(sender As Object, e As EventArgs) Handles TSServizi.Click
        ' Same single-instance pattern for the default FServizi instance; its button is hidden at
        ' load.
        If FServizi.Visible = False Then
            FServizi.MdiParent = Me
            FServizi.FormBorderStyle = FormBorderStyle.SizableToolWindow
            FServizi.Show()
        Else
            FServizi.Focus()
        End If
    End Sub

    Private Sub TSBtnColore_Click(sender As Object, e As EventArgs) Handles TSBtnColore.Click
        Cambia_Colori_di_Base()
    End Sub


    ''' <summary>
    ''' Grid arrangement. Aperte is the number of open plans, and it sets the number of columns: 1-6 give
    ''' 2, 7-9 give 3, 10-12 give 4, 13-15 give 5, 16-18 give 6, 19-21 give 7 and 22-24 give 8.
    ''' There are at most 3 rows, and each cell is FBattlWidthMin by FBattlHeightMin.
    ''' </summary>
    Private Sub TsdDispForm1_Click(sender As Object, e As EventArgs) Handles TsdDispForm1.Click
        ' riordina i form nel seguente modo
        ' 0 1 2
        ' 3 4 5
        ' 6 7
        ' Index della FormBattl

        Dim IncrementoXForm As Integer = Int(FBattlWidthMin)
        ' Cell size is the plan's minimum size, truncated to whole pixels by Int.
        Dim IncrementoYForm As Integer = Int(FBattlHeightMin)

        Dim Indexform As Integer = 0

        ' No type is given, so the array holds Object: column 0 the plan number, column 1 the full
        ' caption, with one row per open plan up to QtFormBattl.
        Dim IndexFormBattl(QtFormBattl - 1, 1)
        Dim Testo As Object
        For Each F As Form In MdiChildren
            If F.Name.Substring(1, 5) = "Battl" Then

                ' Caption parsing: the text before any ":" is split at "."; for "  Battl. 5 " the
                ' second part is " 5 ", and Val skips the spaces, giving 5.
                Dim DataBat() As String = Split(F.Text, ":")
                Dim NomeBat() As String = Split(DataBat(0), ".")

                IndexFormBattl(Indexform, 0) = Val(NomeBat(1))
                IndexFormBattl(Indexform, 1) = F.Text
                Indexform = Indexform + 1

            End If
        Next

        ' Selection sort by plan number that swaps both columns through Testo. Example: 7, 2, 5
        ' becomes 2, 7, 5 and then 2, 5, 7.
        For x As Integer = 0 To Indexform - 1 Step 1

            ' riordiniamo in ordine giusto

            For t As Integer = 1 + x To Indexform - 1 Step 1

                If IndexFormBattl(t, 0) < IndexFormBattl(x, 0) Then
                    Testo = IndexFormBattl(t, 0)
                    IndexFormBattl(t, 0) = IndexFormBattl(x, 0)
                    IndexFormBattl(x, 0) = Testo

                    Testo = IndexFormBattl(t, 1)
                    IndexFormBattl(t, 1) = IndexFormBattl(x, 1)
                    IndexFormBattl(x, 1) = Testo
                End If

            Next
        Next

        ' Aperte keeps the count of open plans, and Indexform is reused as the grid position
        ' 0..Aperte-1 in sorted order.
        Dim Aperte As Integer = Indexform
        Indexform = 0

        ' For each sorted entry, the child whose caption equals the saved caption is placed in the
        ' next grid cell.
        For x As Integer = 0 To Aperte - 1 Step 1

            For Each F As Form In MdiChildren
                If F.Text = IndexFormBattl(x, 1) Then

                    'ridimensioniamo tutti Form Battl

                    Dim IncremTop As Integer
                    Dim IncremLeft As Integer

                    F.SuspendLayout()
                    ' Ritardo(100) is called once for each form placed, so arranging n plans makes
                    ' n calls.
                    Ritardo(100)

                    ' Row is position divided by the column count, column is the remainder.
                    ' Example: 8 plans use 3 columns; position 4 goes to row 1, column 1 (top =
                    ' one cell height, left = one cell width), and position 7 to row 2, column 1.
                    Select Case Aperte

                        ' Two columns by three rows gives six cells, enough for up to six plans;
                        ' each later case likewise fits three full rows.
                        Case 1, 2, 3, 4, 5, 6

                            If Indexform >= 0 And Indexform <= 1 Then
                                IncremTop = 0
                                IncremLeft = 0 + Indexform * IncrementoXForm
                            End If

                            If Indexform >= 2 And Indexform <= 3 Then
                                IncremTop = IncrementoYForm
                                IncremLeft = 0 + (Indexform - 2) * IncrementoXForm
                            End If

                            If Indexform >= 4 And Indexform <= 5 Then
                                IncremTop = 2 * IncrementoYForm
                                IncremLeft = 0 + (Indexform - 4) * IncrementoXForm
                            End If

                        Case 7, 8, 9

                            If Indexform >= 0 And Indexform <= 2 Then
                                IncremTop = 0
                                IncremLeft = 0 + Indexform * IncrementoXForm
                            End If

                            If Indexform >= 3 And Indexform <= 5 Then
                                IncremTop = IncrementoYForm
                                IncremLeft = 0 + (Indexform - 3) * IncrementoXForm
                            End If

                            If Indexform >= 6 And Indexform <= 8 Then
                                IncremTop = 2 * IncrementoYForm
                                IncremLeft = 0 + (Indexform - 6) * IncrementoXForm
                            End If

                        Case 10, 11, 12
                            If Indexform >= 0 And Indexform <= 3 Then
                                IncremTop = 0
                                IncremLeft = 0 + Indexform * IncrementoXForm
                            End If

                            If Indexform >= 4 And Indexform <= 7 Then
                                IncremTop = IncrementoYForm
                                IncremLeft = 0 + (Indexform - 4) * IncrementoXForm
                            End If

                            If Indexform >= 8 And Indexform <= 11 Then
                                IncremTop = 2 * IncrementoYForm
                                IncremLeft = 0 + (Indexform - 8) * IncrementoXForm
                            End If

                        Case 13, 14, 15
                            If Indexform >= 0 And Indexform <= 4 Then
                                IncremTop = 0
                                IncremLeft = 0 + Indexform * IncrementoXForm
                            End If

                            If Indexform >= 5 And Indexform <= 9 Then
                                IncremTop = IncrementoYForm
                                IncremLeft = 0 + (Indexform - 5) * IncrementoXForm
                            End If

                            If Indexform >= 10 And Indexform <= 14 Then
                                IncremTop = 2 * IncrementoYForm
                                IncremLeft = 0 + (Indexform - 10) * IncrementoXForm
                            End If

                        Case 16, 17, 18
                            If Indexform >= 0 And Indexform <= 5 Then
                                IncremTop = 0
                                IncremLeft = 0 + Indexform * IncrementoXForm
                            End If

                            If Indexform >= 6 And Indexform <= 11 Then
                                IncremTop = IncrementoYForm
                                IncremLeft = 0 + (Indexform - 6) * IncrementoXForm
                            End If

                            If Indexform >= 12 And Indexform <= 17 Then
                                IncremTop = 2 * IncrementoYForm
                                IncremLeft = 0 + (Indexform - 12) * IncrementoXForm
                            End If

                        Case 19, 20, 21
                            If Indexform >= 0 And Indexform <= 6 Then
                                IncremTop = 0
                                IncremLeft = 0 + Indexform * IncrementoXForm
                            End If

                            If Indexform >= 7 And Indexform <= 13 Then
                                IncremTop = IncrementoYForm
                                IncremLeft = 0 + (Indexform - 7) * IncrementoXForm
                            End If

                            If Indexform >= 14 And Indexform <= 20 Then
                                IncremTop = 2 * IncrementoYForm
                                IncremLeft = 0 + (Indexform - 14) * IncrementoXForm
                            End If

                        Case 22, 23, 24
                            If Indexform >= 0 And Indexform <= 7 Then
                                IncremTop = 0
                                IncremLeft = 0 + Indexform * IncrementoXForm
                            End If

                            If Indexform >= 8 And Indexform <= 15 Then
                                IncremTop = IncrementoYForm
                                IncremLeft = 0 + (Indexform - 8) * IncrementoXForm
                            End If

                            If Indexform >= 16 And Indexform <= 23 Then
                                IncremTop = 2 * IncrementoYForm
                                IncremLeft = 0 + (Indexform - 16) * IncrementoXForm
                            End If

                    End Select

                    ' Places the plan at its cell and resets it to the minimum size, so any
                    ' earlier manual resize is lost.
                    F.Top = IncremTop
                    F.Left = IncremLeft
                    F.Width = FBattlWidthMin
                    F.Height = FBattlHeightMin

                    Indexform = Indexform + 1

                    F.ResumeLayout()

                End If
            Next

        Next
    End Sub

    ''' <summary>
    ''' Hides every plan, then places each at 0,0 at the maximum size and shows it again one at a
    ''' time, so all plans share the same rectangle and overlap completely.
    ''' </summary>
    Private Sub TsdDispForm2_Click(sender As Object, e As EventArgs) Handles TsdDispForm2.Click
        For Each F As Form In MdiChildren

            If F.Name.Substring(1, 5) = "Battl" Then
                F.SuspendLayout()
                F.Visible = False
            End If
        Next
        Ritardo(200)
        For Each F As Form In MdiChildren

            If F.Name.Substring(1, 5) = "Battl" Then
                F.Top = 0
                F.Left = 0
                F.Width = FBattlWidthMax
                F.Height = FBattlHeightMax
                F.ResumeLayout()
                F.Visible = True
                Ritardo(100)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Restores each plan from CoordFormBattl using the plan number parsed from its caption as for
    ''' the grid: column 2 is Top, 3 Left, 5 Width and 4 Height, in that column order.
    ''' </summary>
    Private Sub TsdDispForm3_Click(sender As Object, e As EventArgs) Handles TsdDispForm3.Click

        For Each F As Form In MdiChildren
            If F.Name.Substring(1, 5) = "Battl" Then

                Dim DataBat() As String
                DataBat = Split(F.Text, ":")
                Dim NomeBat() As String
                NomeBat = Split(DataBat(0), ".")

                Dim i As Integer = Val(NomeBat(1))

                F.SuspendLayout()
                Ritardo(100)
                F.Top = CoordFormBattl(i, 2)
                F.Left = CoordFormBattl(i, 3)
                F.Width = CoordFormBattl(i, 5)
                F.Height = CoordFormBattl(i, 4)
                F.ResumeLayout()

            End If
        Next
    End Sub


    ''' <summary>
    ''' Passes a fixed web address to Process.Start when the status label is clicked.
    ''' </summary>
    Private Sub ToolStripStatusLabel1_Click(sender As Object, e As EventArgs) Handles ToolStripStatusLabel1.Click

        Process.Start("www.tradingportal.example")
    End Sub

End Class
