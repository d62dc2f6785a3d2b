' Declares the preferences window as a Form subclass and keeps each of its controls, both menus
' and a tooltip component in a Friend WithEvents field. Friend makes them reachable from anywhere
' in the assembly, and WithEvents lets methods of the class bind their events through Handles
' clauses.
Partial Public Class Preferences
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Reassigning a WithEvents field moves Handles-bound handlers from the old control to the new
    ''' one. Radio buttons that share a container are mutually exclusive on their own.
    ''' </summary>
    Friend WithEvents exit_radio As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Both a MainMenu and a MenuStrip are declared. A Form shows a MainMenu through its Menu
    ''' property, while a MenuStrip is a control that must sit in a Controls collection.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents regex_tab_control As System.Windows.Forms.TabControl
    ''' <summary>
    ''' A TabPage appears only after it is added to some TabControl's TabPages collection.
    ''' </summary>
    Friend WithEvents log2syslog_options_tab As System.Windows.Forms.TabPage
    Friend WithEvents log_fac_label As System.Windows.Forms.Label
    Friend WithEvents log_facility_box As System.Windows.Forms.ComboBox
    Friend WithEvents log_host_label As System.Windows.Forms.Label
    Friend WithEvents syslog_host As System.Windows.Forms.TextBox
    Friend WithEvents send_syslog_box As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Despite its name, this field is a TabControl that holds pages, not a page itself.
    ''' </summary>
    Friend WithEvents log_options_tab As System.Windows.Forms.TabControl
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents disk_scan_opts_tab As System.Windows.Forms.TabPage
    Friend WithEvents efs_enc_files As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' A GroupBox only groups controls visually, so the check boxes inside it stay independent of
    ''' each other.
    ''' </summary>
    Friend WithEvents drive_types_box As System.Windows.Forms.GroupBox
    Friend WithEvents drive_type_ramdisk As System.Windows.Forms.CheckBox
    Friend WithEvents drive_type_cd As System.Windows.Forms.CheckBox
    Friend WithEvents drive_type_network As System.Windows.Forms.CheckBox
    Friend WithEvents drive_type_local_disk As System.Windows.Forms.CheckBox
    Friend WithEvents drive_type_removable As System.Windows.Forms.CheckBox
    Friend WithEvents drive_type_no_root As System.Windows.Forms.CheckBox
    Friend WithEvents reset_atimes_box As System.Windows.Forms.CheckBox
    Friend WithEvents local_drives_box As System.Windows.Forms.CheckBox
    Friend WithEvents recurse_box As System.Windows.Forms.CheckBox
    Friend WithEvents file_select As System.Windows.Forms.GroupBox
    Friend WithEvents reset_match_times As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents mactime_box As System.Windows.Forms.ComboBox
    Friend WithEvents time_select_hi As System.Windows.Forms.DateTimePicker
    Friend WithEvents time_select_lo As System.Windows.Forms.DateTimePicker
    Friend WithEvents date_picker_label As System.Windows.Forms.Label
    Friend WithEvents skip_path_button As System.Windows.Forms.Button
    Friend WithEvents skip_exts_button As System.Windows.Forms.Button
    Friend WithEvents startdir_select_button As System.Windows.Forms.Button
    Friend WithEvents startdir_box As System.Windows.Forms.TextBox
    Friend WithEvents suppress_prompt As System.Windows.Forms.CheckBox
    Friend WithEvents evtloggroup As System.Windows.Forms.GroupBox
    Friend WithEvents progress2evt_box As System.Windows.Forms.CheckBox
    Friend WithEvents send_to_evt_box As System.Windows.Forms.CheckBox
    Friend WithEvents sysloggroup As System.Windows.Forms.GroupBox
    Friend WithEvents prompt_before_move_delete As System.Windows.Forms.CheckBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadXMLToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AdminOptionsOnToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' One ToolTip component holds tip text for many controls, each set through SetToolTip.
    ''' </summary>
    Friend WithEvents PrefsToolTips As System.Windows.Forms.ToolTip

#End Region
End Class
