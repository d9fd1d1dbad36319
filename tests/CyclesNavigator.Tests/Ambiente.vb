Imports System.Globalization
Imports System.Threading
Imports Cycles_Navigator.My

''' <summary>
''' Shared set-up of the tests: one thread for every window (the default form instances belong
''' to the thread that makes them), the Italian culture the program runs in, history files in
''' the program's archive folder, and the program started offline once as a user would.
''' </summary>
Public Module Ambiente

    Private Gui As Thread
    Private ReadOnly Coda As New Concurrent.BlockingCollection(Of Action)
    Private Avviato As Boolean

    ''' <summary>Runs the action on the window thread and waits for it.</summary>
    Public Sub SuGui(ByVal Azione As Action)
        If Gui Is Nothing Then
            Gui = New Thread(Sub()
                                 Thread.CurrentThread.CurrentCulture = New CultureInfo("it-IT")
                                 Thread.CurrentThread.CurrentUICulture = New CultureInfo("it-IT")
                                 For Each A As Action In Coda.GetConsumingEnumerable()
                                     A()
                                 Next
                             End Sub)
            Gui.IsBackground = True
            Gui.SetApartmentState(ApartmentState.STA)
            Gui.Start()
        End If
        Dim Errore As Exception = Nothing
        Using Fatto As New ManualResetEventSlim()
            Coda.Add(Sub()
                         Try
                             Azione()
                         Catch ex As Exception
                             Errore = ex
                         End Try
                         Fatto.Set()
                     End Sub)
            Fatto.Wait()
        End Using
        If Errore IsNot Nothing Then Throw New Exception(Errore.ToString(), Errore)
    End Sub

    ''' <summary>Answers the next modal window (message box or dialog) with the given result.</summary>
    Public Sub Rispondi(ByVal Risposta As DialogResult)
        ' A file or colour dialog takes its OK button, as Enter does.
        Rispondi_Con(Sub(F)
                         If Risposta = DialogResult.OK And F.AcceptButton IsNot Nothing Then F.AcceptButton.PerformClick() Else F.DialogResult = Risposta
                     End Sub)
    End Sub

    ''' <summary>Runs Azione on the next modal window once it is open.</summary>
    Public Sub Rispondi_Con(ByVal Azione As Action(Of Form))
        Dim T As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler T.Tick, Sub()
                               For Each F As Form In Windows.Forms.Application.OpenForms.Cast(Of Form)().ToList()
                                   If F.Modal Then
                                       T.Stop()
                                       Azione(F)
                                       Exit For
                                   End If
                               Next
                           End Sub
        T.Start()
    End Sub

    ''' <summary>Answers a file dialog (Mono's) with a full file name.</summary>
    Public Sub Rispondi_File(ByVal Nome As String)
        Rispondi_Con(Sub(M)
                         M.Controls.OfType(Of ComboBox)().First(Function(C) C.DropDownStyle <> ComboBoxStyle.DropDownList).Text = Nome
                         M.Controls.OfType(Of Button)().First(Function(B) B.Text = "Save" Or B.Text = "Open").PerformClick()
                     End Sub)
    End Sub

    ''' <summary>
    ''' History files of QtMaxStor bars for every instrument and timeframe, in the layout that
    ''' Salva_Storici_in_Locale writes: a cycle of 90 bars over a slow rise.
    ''' </summary>
    Public Sub Scrivi_Storici(ByVal Cartella As String)
        Dim Minuti() As Integer = {0, 1, 5, 15, 60, 1440}
        For Sot As Integer = 1 To QtSot
            For Tf As Integer = 1 To QtTF
                Dim Tempi As New List(Of Date)
                Dim T As New Date(2026, 12, 11, 17, 0, 0)
                Do While Tempi.Count < QtMaxStor
                    If T.DayOfWeek <> DayOfWeek.Saturday And T.DayOfWeek <> DayOfWeek.Sunday And (Tf = 5 Or (T.Hour >= 9 And T.Hour < 18)) Then Tempi.Insert(0, T)
                    T = T.AddMinutes(-Minuti(Tf))
                Loop
                Using W As New StreamWriter(Path.Combine(Cartella, "S" & Sot & "_" & Tf & ".txt"))
                    For i As Integer = 1 To QtMaxStor
                        W.WriteLine(i & ";" & Tempi(i - 1).ToString("dd/MM/yy") & ";" & Tempi(i - 1).ToString("HH:mm") & ";" & _
                                    Chiusura(i).ToString(CultureInfo.InvariantCulture) & ";" & (100 + i Mod 50))
                    Next
                End Using
            Next
        Next
    End Sub

    Public Function Chiusura(ByVal i As Integer) As Double
        Return Math.Round(1000 * (1 + 0.03 * Math.Sin(2 * Math.PI * i / 90) + 0.00001 * i), 2)
    End Function

    ''' <summary>
    ''' Once per run: the login window as the program starts it, fresh archives and history files,
    ''' then OffLine.
    ''' </summary>
    Public Sub Avvia_Offline()
        If Avviato Then Exit Sub
        SuGui(Sub()
                  Dim Cartella As String = Path.Combine(Path.GetDirectoryName(GetType(FLogin).Assembly.Location), "Archivi")
                  For Each F As String In Directory.GetFiles(Cartella)
                      If Not F.EndsWith(".sql") Then File.Delete(F)
                  Next
                  ' Mono's file dialogs fall back on the desktop folder when the one they remember is gone.
                  Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory))
                  MyProject.Forms.FLogin.Show()
                  Scrivi_Storici(Cartella)
                  Salva_Piano(2, 2, 8)
                  MyProject.Forms.FLogin.BtnOffLine.PerformClick()
              End Sub)
        Avviato = True
    End Sub

    ''' <summary>Saves plan N in the archive: instrument Sot, battleplan Battl, 3 tempi, 2 subcycles.</summary>
    Public Sub Salva_Piano(ByVal N As Integer, ByVal Sot As Integer, ByVal Battl As Integer)
        Salva_Dati_Battleplan_dei_Form(N, Sot, Battl, 3, 2, 0, DBattl(Sot, Battl, 3), 2, 255, 9, 20, DBattl(Sot, Battl, 3) + 2 * MargGraf(Battl), _
                                       0, 0, 6, 1, 2, 5, 1, 6, 20, "", 0, 0, 0, 1)
    End Sub

    ''' <summary>
    ''' A new start of the program: the windows go as when the main window closes (nothing saved),
    ''' a new login window loads, and OffLine starts the program again.
    ''' </summary>
    Public Sub Riavvia(ByVal PrimaDiOffline As Action)
        BloccoChiusura = True
        For Each F As Form In MyProject.Forms.FMdi.MdiChildren
            F.Dispose()
        Next
        BloccoChiusura = False
        MyProject.Forms.FLogin.Dispose()
        MyProject.Forms.FLogin.Show()
        PrimaDiOffline()
        MyProject.Forms.FLogin.BtnOffLine.PerformClick()
    End Sub

    ''' <summary>Opens plan N through its toolbar button and returns its window.</summary>
    Public Function Apri_Battl(ByVal N As Integer) As FBattl
        Dim Trovata As FBattl = Nothing
        For Each Barra As ToolStrip In New ToolStrip() {MyProject.Forms.FMdi.ToolStrip1, MyProject.Forms.FMdi.ToolStrip2}
            If Barra.Items.ContainsKey("TSBtn" & N) Then Barra.Items("TSBtn" & N).PerformClick()
        Next
        For Each F As Form In MyProject.Forms.FMdi.MdiChildren
            If TypeOf F Is FBattl AndAlso F.Text = "  Battl. " & N & " " Then Trovata = F
        Next
        Return Trovata
    End Function

    ''' <summary>Raises a control's event as a user action would, e.g. "OnDoubleClick".</summary>
    Public Sub Evento(ByVal Oggetto As Control, ByVal Metodo As String)
        Oggetto.GetType().GetMethod(Metodo, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {GetType(EventArgs)}, Nothing).Invoke(Oggetto, {EventArgs.Empty})
    End Sub

    ''' <summary>Closes every open plan window, as the user would.</summary>
    Public Sub Chiudi_Battl()
        For Each F As Form In MyProject.Forms.FMdi.MdiChildren
            If TypeOf F Is FBattl Then F.Close()
        Next
    End Sub

End Module
