Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("yWriter7.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
        '''</summary>
        Friend ReadOnly Property Click2() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Click2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property CSSEbook() As String
            Get
                Return ResourceManager.GetString("CSSEbook", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property form_Chapter_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Chapter_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Chapter_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Chapter_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Chapter_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Chapter_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property form_Char_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Char_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Char_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Char_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Char_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Char_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property form_Item_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Item_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Item_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Item_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Item_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Item_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property form_Loc_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Loc_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Loc_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Loc_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Loc_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Loc_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Loc_Sml_321() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Loc_Sml_321", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property form_Note_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Note_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Note_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Note_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Note_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Note_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property form_Scene_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Scene_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Scene_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Scene_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Scene_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Scene_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property form_Todo_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Todo_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Todo_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Todo_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_Todo_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_Todo_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property form_VP_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("form_VP_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_VP_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_VP_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property form_VP_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("form_VP_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Goal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Goal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property HtmlHead() As String
            Get
                Return ResourceManager.GetString("HtmlHead", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Chapter_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Chapter_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Chapter_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Chapter_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Chapter_Unused_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Chapter_Unused_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Chapter_Unused_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Chapter_Unused_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Char_sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Char_sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Char_sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Char_sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Conflict_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Conflict_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Conflict_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Conflict_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Edit_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Edit_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Edit_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Edit_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Goal_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Goal_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Goal_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Goal_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_HL_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_HL_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_HL_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_HL_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Info_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Info_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Info_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Info_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Item_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Item_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Item_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Item_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Location_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Location_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Location_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Location_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Locked_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Locked_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Locked_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Locked_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Note_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Note_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Note_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Note_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Outcome_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Outcome_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Outcome_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Outcome_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Scene_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Scene_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Scene_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Scene_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Scene_Unused_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Scene_Unused_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Scene_Unused_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Scene_Unused_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_ToDo_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_ToDo_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_ToDo_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_ToDo_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_ToDo_Sml_32() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_ToDo_Sml_32", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Trash_sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Trash_sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Trash_sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Trash_sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_Unused_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Unused_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_Unused_Sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_Unused_Sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_VP_sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_VP_sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ico_VP_sml_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_VP_sml_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_YW5_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_YW5_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_YW6_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_YW6_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property ico_YW7_Sml() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_YW7_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string.
        '''</summary>
        Friend ReadOnly Property LatexHeader() As String
            Get
                Return ResourceManager.GetString("LatexHeader", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_Char() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_Char", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_Char_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_Char_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_Highlight() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_Highlight", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_Highlight_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_Highlight_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_Item() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_Item", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_Item_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_Item_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_LeftArr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_LeftArr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_LeftArr_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_LeftArr_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_Location() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_Location", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_Location_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_Location_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_RightArr() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_RightArr", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_BTN_RightArr_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_BTN_RightArr_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Chapter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Chapter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Chapter_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Chapter_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Char() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Char", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Char_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Char_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Item() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Item", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Item_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Item_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Location() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Location", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Location_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Location_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Note() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Note", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Note_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Note_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Scene() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Scene", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Scene_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Scene_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Todo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Todo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_Todo_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_Todo_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_VP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_VP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_form_VP_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_form_VP_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Blank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Blank", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Blank_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Blank_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Chapter() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Chapter", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Chapter_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Chapter_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Chapter_Unused() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Chapter_Unused", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Chapter_Unused_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Chapter_Unused_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Char_Secondary() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Char_Secondary", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Char_Secondary_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Char_Secondary_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Char_VP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Char_VP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Char_VP_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Char_VP_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Conflict() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Conflict", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Conflict_Blank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Conflict_Blank", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Conflict_Blank_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Conflict_Blank_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Conflict_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Conflict_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Desk() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Desk", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Desk_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Desk_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Edit_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Edit_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Floppy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Floppy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Floppy_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Floppy_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Goal() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Goal", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Goal_Blank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Goal_Blank", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Goal_Blank_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Goal_Blank_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Goal_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Goal_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_I() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_I", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_I_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_I_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Item() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Item", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Item_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Item_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Knife() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Knife", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Knife_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Knife_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Location() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Location", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Location_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Location_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Lock() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Lock", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Lock_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Lock_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Note() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Note", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Note_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Note_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Notepad() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Notepad", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Notepad_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Notepad_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Outcome() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Outcome", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Outcome_Blank() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Outcome_Blank", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Outcome_Blank_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Outcome_Blank_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Outcome_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Outcome_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Palette() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Palette", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Palette_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Palette_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Scene() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Scene", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Scene_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Scene_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Scene_Unused() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Scene_Unused", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Scene_Unused_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Scene_Unused_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Semaphore() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Semaphore", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Semaphore_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Semaphore_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_T() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_T", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_T_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_T_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Todo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Todo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Todo_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Todo_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Trash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Trash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Trash_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Trash_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Unused() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Unused", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property New_Ico_Unused_Sml() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("New_Ico_Unused_Sml", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property Outcome() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Outcome", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RMP_Add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RMP_Add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RMP_Del() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RMP_Del", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RMP_Edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RMP_Edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property RMP_Help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("RMP_Help", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.IO.UnmanagedMemoryStream similar to System.IO.MemoryStream.
        '''</summary>
        Friend ReadOnly Property Shift() As System.IO.UnmanagedMemoryStream
            Get
                Return ResourceManager.GetStream("Shift", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property SJUpdater() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("SJUpdater", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yMail_Filters() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yMail_Filters", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yMail_Print() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yMail_Print", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yR_Bigger() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yR_Bigger", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yR_Play() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yR_Play", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yR_Smaller() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yR_Smaller", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Char() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Char", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Exit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Exit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Item() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Item", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Location() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Location", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Next() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Next", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Note_16_ico() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Note_16_ico", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Prev() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Prev", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Scene() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Scene", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yw_Scene_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yw_Scene_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property ywChapterOther_16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ywChapterOther_16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property yWriter5ico() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("yWriter5ico", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yWriter5Splash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yWriter5Splash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property yWriter6ico() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("yWriter6ico", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yWriter6Splash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yWriter6Splash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property yWriter7ico() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("yWriter7ico", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property YWriter7Splash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("YWriter7Splash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Icon similar to (Icon).
        '''</summary>
        Friend ReadOnly Property yWriter8ico() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("yWriter8ico", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property yWriter8Splash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("yWriter8Splash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
