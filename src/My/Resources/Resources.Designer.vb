Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  用於查詢當地語系化字串等的強型別資源類別
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  傳回這個類別使用的快取的 ResourceManager 執行個體。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("xGeocoding.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  覆寫目前執行緒的 CurrentUICulture 屬性，方法是使用
        '''  這個強型別資源類別的資源查閱。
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

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property arrow_left_c_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_left_c_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property arrow_right_c_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("arrow_right_c_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property autoNavi() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("autoNavi", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property circle_back_arrow_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("circle_back_arrow_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property circle_next_arrow_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("circle_next_arrow_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property config_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("config_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property database_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("database_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property excel_table_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("excel_table_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property folder_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("folder_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property GoogleEarth32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("GoogleEarth32", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property help16b() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help16b", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property help16g() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("help16g", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property import_files_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("import_files_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property kml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("kml_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property loading() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("loading", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property maps_red_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("maps_red_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property new_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("new_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property Notepad_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Notepad_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property refresh_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("refresh_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property Resize_LR_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Resize_LR_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property searchs_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("searchs_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property status_ng_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("status_ng_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property status_ok_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("status_ok_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property status_ok_red_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("status_ok_red_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property status_rotation_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("status_rotation_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property table_excel() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_excel", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property table_export_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("table_export_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property triangle_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("triangle_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property warning_24() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("warning_24", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property warning_round_b16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("warning_round_b16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property

        '''<summary>
        '''  查詢類似 (圖示) 的資源。
        '''</summary>
        Friend ReadOnly Property world_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("world_16", resourceCulture)
                Return CType(obj, System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
