Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '<summary>
        '  Returns the cached ResourceManager instance used by this class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("scdpd.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '<summary>
        '  Overrides the current thread's CurrentUICulture property for all
        '  resource lookups using this strongly typed resource class.
        '</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property
        
        Public ReadOnly Property _20120322_144167415() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("20120322_144167415", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property arrow20_045right() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow20_045right", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property arrow20_065left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow20_065left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_002() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_002", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_005() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_005", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_023() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_023", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_031() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_031", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_036() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_036", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_037() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_037", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_044() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_044", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_046() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_046", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_047s() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_047s", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property ecalic023_062() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ecalic023_062", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property folder01open_011() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder01open_011", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property HDD080() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HDD080", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property IconG() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconG", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property IconR() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconR", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property IconY() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconY", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Public ReadOnly Property keitei_OFF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("keitei_OFF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property keitei_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("keitei_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property kyusi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kyusi", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property pc007FDs() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pc007FDs", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property PeekShift_OFF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PeekShift_OFF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property PeekShift_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PeekShift_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property PeekTime_OFF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PeekTime_OFF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property PeekTime_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PeekTime_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property pict01_05x() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pict01_05x", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property PowerLink_OFF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PowerLink_OFF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property PowerLink_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PowerLink_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property PowerLink_ON1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("PowerLink_ON1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Remote_OFF() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Remote_OFF", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property Remote_ON() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Remote_ON", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Public ReadOnly Property sby2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sby2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
