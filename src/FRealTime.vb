''' <summary>
''' Keeps a grid of realtime quotes refreshed, with one row per instrument. Load titles the four
''' columns, sizes the grid to QtSot rows and fills it once before starting the background worker.
''' The worker polls until BloccoChiusura is set or the form is disposed. Visualizza_Quote copies
''' NomeSot and SotRT, both indexed from 1, into grid row Sot - 1.
''' </summary>
Public Class FRealTime

    ''' <summary>
    ''' Worker that refreshes the quotes every half second through Invoke; FMdi aborts it on close.
    ''' </summary>
    Public ThreadVisQuoteSott As System.Threading.Thread = Nothing

    Public Delegate Sub DelegateQuote()

    Private Sub FRealTime_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Col(0)
        GrigliaQuote.Columns(0).HeaderText = "Sottostante"
        GrigliaQuote.Columns(1).HeaderText = "Ultimo"
        GrigliaQuote.Columns(2).HeaderText = "Variazione"
        GrigliaQuote.Columns(3).HeaderText = "Volume"
        GrigliaQuote.RowCount = QtSot
        Visualizza_Quote()

        ThreadVisQuoteSott = New System.Threading.Thread(AddressOf Routine_VisQuoteSott)
        ThreadVisQuoteSott.IsBackground = True
        ThreadVisQuoteSott.Start()
    End Sub

    Private Sub Routine_VisQuoteSott()
        Try
            Do While Not BloccoChiusura And Not Me.IsDisposed
                System.Threading.Thread.Sleep(500)
                ' Invoke needs a created handle, and a hidden form is skipped rather than
                ' repainted.
                If Me.IsHandleCreated And Me.Visible Then Invoke(New DelegateQuote(AddressOf Visualizza_Quote))
            Loop
        Catch ex As Exception
        End Try
        ThreadVisQuoteSott = Nothing
    End Sub

    ''' <summary>Shows SotRT row by row: instrument name, last, change and volume.</summary>
    Public Sub Visualizza_Quote()
        For Sot As Integer = 1 To QtSot
            GrigliaQuote.Rows(Sot - 1).Cells(0).Value = NomeSot(Sot)
            GrigliaQuote.Rows(Sot - 1).Cells(1).Value = SotRT(Sot, 2)
            GrigliaQuote.Rows(Sot - 1).Cells(2).Value = SotRT(Sot, 3)
            GrigliaQuote.Rows(Sot - 1).Cells(3).Value = SotRT(Sot, 4)
            ' The comma becomes a dot because Val reads only dot decimals: "-0,45" gives -0.45, so
            ' the cell turns red, while zero or above turns green.
            If Val(Replace(CStr(SotRT(Sot, 3)), ",", ".")) < 0 Then
                GrigliaQuote.Rows(Sot - 1).Cells(2).Style.ForeColor = Col(2)
            Else
                GrigliaQuote.Rows(Sot - 1).Cells(2).Style.ForeColor = Col(3)
            End If
        Next
    End Sub

End Class
