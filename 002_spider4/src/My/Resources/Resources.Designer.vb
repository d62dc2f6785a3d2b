Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "15.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("spider4.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property ALT_REDACT_CHAR() As String
            Get
                Return ResourceManager.GetString("ALT_REDACT_CHAR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Break_desc() As String
            Get
                Return ResourceManager.GetString("Break_desc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CCN_Desc() As String
            Get
                Return ResourceManager.GetString("CCN_Desc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property CSVDelimiter() As String
            Get
                Return ResourceManager.GetString("CSVDelimiter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property dialog_warning() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("dialog_warning", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property document_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("document-new", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property edit_copy() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("edit_copy", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property emblem_system() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("emblem_system", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property Entropy_File() As String
            Get
                Return ResourceManager.GetString("Entropy_File", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property face_monkey() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("face-monkey", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property FILENAME_REGEX() As String
            Get
                Return ResourceManager.GetString("FILENAME_REGEX", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FP() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property FP_32_lmd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_32_lmd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property FP_DB_FILENAME() As String
            Get
                Return ResourceManager.GetString("FP_DB_FILENAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property FP_lmd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("FP_lmd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property go_bottom() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("go-bottom", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property go_top() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("go-top", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property HitsDelimiter() As String
            Get
                Return ResourceManager.GetString("HitsDelimiter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property huh() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("huh", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property huh_lmd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("huh_lmd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property IV() As String
            Get
                Return ResourceManager.GetString("IV", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MBXDelimiter() As String
            Get
                Return ResourceManager.GetString("MBXDelimiter", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property media_playback_pause() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("media_playback_pause", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property media_playback_start() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("media_playback_start", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property move() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("move", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property move2() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("move2", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property MOZ_MAIL() As String
            Get
                Return ResourceManager.GetString("MOZ_MAIL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property MOZ_MAIL2() As String
            Get
                Return ResourceManager.GetString("MOZ_MAIL2", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NINO_Desc() As String
            Get
                Return ResourceManager.GetString("NINO_Desc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property NSSN_Desc() As String
            Get
                Return ResourceManager.GetString("NSSN_Desc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property open_file_document_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("open_file_document_open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property open_folder_folder_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("open_folder_folder_open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property open_scan() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("open_scan", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property OUR_NAME() As String
            Get
                Return ResourceManager.GetString("OUR_NAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property OUR_NICKNAME() As String
            Get
                Return ResourceManager.GetString("OUR_NICKNAME", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property preferences_system_windows() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("preferences-system-windows", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property readact_edit_find_replace_LMD() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("readact_edit_find_replace_LMD", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property recycle() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("recycle", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property RecycleMessage() As String
            Get
                Return ResourceManager.GetString("RecycleMessage", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property redact_all_lmd_format_justify_left() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("redact_all_lmd_format_justify_left", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property REDACT_CHAR() As String
            Get
                Return ResourceManager.GetString("REDACT_CHAR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SafeExtsInitial() As String
            Get
                Return ResourceManager.GetString("SafeExtsInitial", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SALT() As String
            Get
                Return ResourceManager.GetString("SALT", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ScanExtsInitial() As String
            Get
                Return ResourceManager.GetString("ScanExtsInitial", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property search() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("search", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property secure_erase_edit_delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("secure_erase_edit_delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property secure_move_go_jump() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("secure_move_go_jump", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property secure_move_lmd() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("secure_move_lmd", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property secure_move_lmd1() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("secure_move_lmd1", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property settings() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("settings", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SIN_Desc() As String
            Get
                Return ResourceManager.GetString("SIN_Desc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SkipExtsInitial() As String
            Get
                Return ResourceManager.GetString("SkipExtsInitial", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Spider() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("Spider", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property SPIDER_HELP_URL() As String
            Get
                Return ResourceManager.GetString("SPIDER_HELP_URL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property SPIDER_LICENSE_URL() As String
            Get
                Return ResourceManager.GetString("SPIDER_LICENSE_URL", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property Spider1() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Spider1", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend ReadOnly Property SSN_Desc() As String
            Get
                Return ResourceManager.GetString("SSN_Desc", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property start_here() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("start-here", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property start_wizard_start_here_lmd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("start-wizard_start-here_lmd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property STARTDIR() As String
            Get
                Return ResourceManager.GetString("STARTDIR", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property stop_lmd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stop_lmd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stop_scan_process_stop_lmd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stop_scan_process_stop_lmd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stopsign() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stopsign", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stopx() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stopx", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property stopx_lmd() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("stopx_lmd", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property system_log_out() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("system-log-out", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend ReadOnly Property UA_PASS() As String
            Get
                Return ResourceManager.GetString("UA_PASS", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property user_trash() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("user-trash", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
