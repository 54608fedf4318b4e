Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Klasa zasobu silnie typizowanego przeznaczona do wyszukiwania ciągów zlokalizowanych itp.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Zwraca buforowane wystąpienie klasy ResourceManager używanej przez tę klasę.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MR_Transfer_Application.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Przesłania właściwość CurrentUICulture bieżącego wątku dla wszystkich
        '''  przypadków przeszukiwania zasobów przy użyciu tej klasy zasobu silnie typizowanego.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property Icon() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Icon", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconHiper() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconHiper", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconKC() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconKC", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconKlient() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconKlient", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconM() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconM", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconPcm() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconPcm", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconPoczta() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconPoczta", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconSklepZaldazo() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconSklepZaldazo", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconTray() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconTray", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconTrayErr() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconTrayErr", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconTrayTrans() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconTrayTrans", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Icon podobny do (Kolekcja).
        '''</summary>
        Friend ReadOnly Property IconUpdate() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("IconUpdate", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany ciąg znaków z treścią licencji.
        '''</summary>
        Friend ReadOnly Property licencja() As String
            Get
                Return ResourceManager.GetString("licencja", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LogoPelriMexRed() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LogoPelriMexRed", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LogoPelriMexWhite() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LogoPelriMexWhite", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property LogoProfitCard() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LogoProfitCard", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Zamknij() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Zamknij", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Wyszukuje zlokalizowany zasób typu System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ZamknijMaly() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ZamknijMaly", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
