' Gives typed access to the images and icons embedded in the assembly. One ResourceManager is
' created the first time it is needed and cached, and every image property asks it for an object
' by a fixed key. The Culture property holds an optional culture that is passed to each lookup;
' left as Nothing, the ResourceManager uses the thread's CurrentUICulture. Each result is cast to
' Bitmap or Icon.
Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  用於查詢當地語系化 (Localized) 字串等的強型別資源類別。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        ''' <summary>
        ''' Cached manager, Nothing until the first read of ResourceManager; every property reaches
        ''' it through that getter and never reads this field directly.
        ''' </summary>
        Private resourceMan As Global.System.Resources.ResourceManager
        
        ''' <summary>
        ''' Nothing by default, which makes GetObject resolve against the current thread's
        ''' CurrentUICulture.
        ''' </summary>
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  傳回這個類別使用的快取的 ResourceManager 執行個體。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                ' Built lazily on first access so that loading the module costs nothing until an
                ' image is actually requested.
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    ' The base name must match the embedded .resources name in this assembly; if
                    ' it does not, the failure shows up as a MissingManifestResourceException on
                    ' the first GetObject, not here.
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NewsEdit.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  覆寫目前執行緒的 CurrentUICulture 屬性，對象是所有
        '''  使用這個強型別資源類別的資源查閱。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                ' The value is shared module state, so setting it changes the lookups of every
                ' property afterwards, on any thread.
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  查詢類似 (Bitmap) 的 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_down_3() As System.Drawing.Bitmap
            Get
                ' The key must equal the resource name exactly. A missing key gives Nothing, and
                ' CType passes Nothing through; a stored object of another type throws
                ' InvalidCastException.
                Dim obj As Object = ResourceManager.GetObject("arrow_down_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (Bitmap) 的 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_left_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_left_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (Bitmap) 的 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_right_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_right_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (Bitmap) 的 System.Drawing.Bitmap 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property arrow_up_3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_up_3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (Icon) 的 System.Drawing.Icon 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property emblem_important_2() As System.Drawing.Icon
            Get
                ' Same lookup as the bitmap properties, but the stored object must be an Icon for
                ' the cast to succeed.
                Dim obj As Object = ResourceManager.GetObject("emblem_important_2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (Icon) 的 System.Drawing.Icon 類型的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property emblem_question() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("emblem_question", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
