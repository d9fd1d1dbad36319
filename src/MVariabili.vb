''' <summary>
''' Module-level public fields that give the rest of the program one shared set of values: integer
''' limits and counters, connection strings and flags, format strings, and multi-dimensional Object,
''' Double and String arrays. Nothing here sets them beyond the language defaults, so any reader
''' relies on other code having assigned or resized them first.
''' </summary>
Module MVariabili

    'Variabili d'interfaccia
    Public FBattlHeightMin As Integer
    Public FBattlWidthMin As Integer
    Public FBattlHeightMax As Integer
    Public FBattlWidthMax As Integer
    Public QtFormBattl
    Public QtaFormBattAperte As Integer
    Public ContatoreFormBattlAperte As Integer
    ''' <summary>
    ''' An array declared with (0) bounds holds exactly one element per dimension, so any index
    ''' above 0 fails until the array is resized with ReDim. ReDim without Preserve also clears the
    ''' existing contents.
    ''' </summary>
    Public CtrlAggSotTfUltRec(0, 0) As Boolean
    Public CoordFormBattl(0, 0) As Double
    Public DatiBattlForm(0, 0) As Object
    Public CombColori As Integer
    Public MForm(0) As Object
    Public LineeGrafBattl(0, 0, 0) As Object
    Public DistGrafBattl(0, 0, 0) As Object
    Public AbcGrafBattl(0, 0, 0) As Object
    Public FibonGrafBattl(0, 0, 0) As Object
    Public Col(0) As System.Drawing.Color
    Public CRgb(0) As Int32
    Public CInd(0) As Int32
    Public ColPers(0) As Single
    Public ValAsseIndicatori As Integer
    Public MargPicFotoSX As Integer
    Public MargGraf(0) As Integer

    'Variabili chiamata eseguibile
    Public IPServer As String
    Public PortaServerSock As String
    Public UserSock As String
    Public PasswSock As String
    Public StrSock As String
    Public OnLine As Boolean
    Public OnLineAutorizzato As Integer
    Public BloccoChiusura As Boolean
    Public BloccoAvvio As Boolean
    Public BloccoCambioColore As Boolean
    Public BloccoAltreIstanzeSql As Boolean
    Public ImpInternaz As String
    Public FormatDataOra As String
    Public FormatData As String
    Public FormatOra As String
    Public ReleasePrg As String
    Public ProgBarrLoginValue As Integer
    Public IncrementoProgress As Integer
    Public Archivi As String
    Public MBattl(0, 0) As Double
    Public MBattlCoord(0, 0) As String
    Public DBattl(0, 0, 0) As Object
    ''' <summary>
    ''' The bounds read QtSot and QtTF when the module first initializes, while both are still 0,
    ''' which gives a 1 by 1 by 4 Object array. Later changes to those counts do not resize it.
    ''' </summary>
    Public OrarioMtk(QtSot, QtTF, 3)
    Public SotRT(0, 0) As Object '(NumStorico, *0-Sot 1-TF* 2-NRec 3-IDRec)
    Public Indicatore(0, 0, 0, 0) As Object
    Public LineeGiorni(0) As Integer
    Public Stor(0, 0, 0, 0) As Object ' (NumStorico, Sott, TF, (1-T 2-An 3-Te 4-Ch 5-Cp 6-Vl 7-DataOra 8-T.DatoStorico 9-IDDatoStorico 10-EmailDatoStorico))
    Public UltimiRec(0, 0, 0) As Object
    Public QtBattl As Integer
    Public QtSot As Integer
    Public QtTF As Integer
    Public QtMaxStor As Integer
    Public QtTpDatiSto As Integer
    ''' <summary>
    ''' Declared without bounds, these arrays are Nothing until assigned, so reading an element or
    ''' Length before then throws.
    ''' </summary>
    Public NomeSot() As String
    Public NomeSotSQL() As String
    Public NomeTF() As String
    Public DecSot() As String
    Public DecSotYGraf() As String
    Public QtIndicatori As Integer
    Public ForzaturaScaricoDatiCompleto As Boolean
    Public QtaDatiStor() As Integer
    ''' <summary>
    ''' A bound of 4 gives five elements, indices 0 through 4.
    ''' </summary>
    Public DatiLicenza(4) As String
    Public QtaDatiBattlForm As Single
    Public QtMinDatiSql() As Integer
    Public ContPBarSock As Integer
    Public QtLineeDistanza As Integer
    Public QtAbc As Integer
    Public QtFibonacci As Integer


End Module
