Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  用於查詢當地語系化字串等的強型別資源類別
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  傳回這個類別使用的快取的 ResourceManager 執行個體。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("StageDesigner.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  使用這個強型別資源類別，對象是所有資源查閱都使用
        '''  目前執行緒的 CurrentUICulture 屬性。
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
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property _1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property _Set() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_Set", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property _stop() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("_stop", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property A() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("A", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property AddMap() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("AddMap", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property anim() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("anim", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property bunki() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("bunki", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Button() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Button", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property CD() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("CD", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Clock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Clock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Close() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Close", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property cpy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("cpy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property DisableEvent() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("DisableEvent", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property DoubleItem() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("DoubleItem", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property down() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("down", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property EDGE2tat22() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EDGE2tat22", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property EDGE6() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EDGE6", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property EDGE7() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EDGE7", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Eject() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Eject", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property EventIcon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("EventIcon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property FD() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("FD", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Floppy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Floppy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property folder_with_box() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_with_box", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property FolderShowHide() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FolderShowHide", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property fukidasi() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("fukidasi", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property fusen() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("fusen", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property fusen2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("fusen2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Gomi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Gomi", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Gomibak() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Gomibak", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Hako() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Hako", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property hari() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("hari", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Help", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property help2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property HideFolder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HideFolder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property HideFolder_2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("HideFolder_2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Hikidashi() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Hikidashi", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property juuji2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("juuji2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Kaigyo() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Kaigyo", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Kami() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Kami", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Key() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Key", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property kukei() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("kukei", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property LAYER() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("LAYER", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property lFolder() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lFolder", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property lFolder2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("lFolder2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property lFolder3() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lFolder3", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property lFolder3_mushimegane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("lFolder3_mushimegane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property LinkItem() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("LinkItem", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property lst() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("lst", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Megane() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Megane", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Megane4() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Megane4", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Moji() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Moji", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Monitor() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Monitor", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property NewChara() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("NewChara", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property NewIcon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("NewIcon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Paste() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Paste", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property pc() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pc", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property pencil() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("pencil", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Pens() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Pens", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Picture() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Picture", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Plus() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Plus", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property plus2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plus2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property plus21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("plus21", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Printer() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Printer", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Ref2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Ref2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property refNewChara() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("refNewChara", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Reload() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Reload", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property saigaikaku() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("saigaikaku", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Sentaku() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Sentaku", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property SHKEY() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("SHKEY", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property sinki() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("sinki", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property sou2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sou2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property sou21() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("sou21", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property StageMap() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("StageMap", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property StopIcon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("StopIcon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property TakaraBako() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("TakaraBako", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Tana() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Tana", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Trf() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Trf", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property up1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("up1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Up2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Up2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Walk1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Walk1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property Window() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Window", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property yazi2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yazi2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property yazishita() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yazishita", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property yaziue() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yaziue", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property yleft() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yleft", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property yoko() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("yoko", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property yoko2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("yoko2", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property yright() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yright", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 (圖示) 的 System.Drawing.Icon 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 再生() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("再生", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  查詢類似 System.Drawing.Bitmap 的當地語系化資源。
        '''</summary>
        Friend ReadOnly Property 再生2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("再生2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
