Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Cycles_Navigator.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property CHIUDE_X() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("CHIUDE X", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Disponi1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Disponi1", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Disponi2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Disponi2", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Disponi3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Disponi3", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TIMBRO() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TIMBRO", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TMeno() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TMeno", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property TPiu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("TPiu", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Abc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Abc", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Blu() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Blu", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_CancDis() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_CancDis", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Cestino() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Cestino", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Dist() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Dist", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Exp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Exp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Fibonacci() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Fibonacci", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Floppy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Floppy", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Foto() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Foto", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Giorni() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Giorni", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Imp() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Imp", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Ingrand() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Ingrand", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Login() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Login", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Mouse() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Mouse", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Penna() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Penna", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Sott() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Sott", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property X_Tavolozza() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("X_Tavolozza", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
