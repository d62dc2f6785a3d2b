' The enumerations and small types that the Module1.* files and the forms share.
' Flag enumerations (tested with And, combined with Or) have distinct bits and cleared = 0; their
' values are stored as integers in the scan database, the XML settings and the registry.

Partial Public Module Module1

    ' The list view's tabs read files.ftype as FP 32768, redactall 64, shredded 16, moved 8.
    <Flags()> Public Enum HitType
        cleared = 0
        redacted = 1
        mustkeep = 2
        deleted = 4
        moved = 8
        shredded = 16
        recycled = 32
        redactall = 64
        FP = 32768
    End Enum

    ' The default mask CType(1273, LogMask) (bits 0, 3-7 and 10) gives path, the three time
    ' stamps, total matches, size and regex; the hash is left to the ReportHashes setting.
    <Flags()> Public Enum LogMask
        cleared = 0
        attrPath = 1
        attrType = 2
        attrApp = 4
        attrAtime = 8
        attrCtime = 16
        attrMtime = 32
        attrTotalMatches = 64
        attrSize = 128
        attrHash = 256
        attrDriveType = 512
        attrRegex = 1024
        hitString = 2048
        hitLocation = 4096
        hitContext = 8192
        hitObserved = 16384
        hitActionTaken = 32768
    End Enum

    <Flags()> Public Enum LogOptions
        cleared = 0
        LogEvt = 1
        LogSyslog = 2
        CSVLog = 4
        LogProgress = 8
        PromptBeforeAction = 16
    End Enum

    Public Enum EncryptScanBy
        askEachTime = 0
        BLAH = 1
        defaultKeyfile = 2
        customKeyfile = 3
        password = 4
    End Enum

    Public Enum MessageType
        notice
        system
        file
    End Enum

    Public Enum DateMatch
        cleared = 0
        modifytime = 1
        createtime = 2
        accesstime = 3
    End Enum

    <Flags()> Public Enum ArgOpts
        cleared = 0
        debug = 1
        unattended = 2
        recurse = 4
        XMLconfig = 8
        CLA = 16
    End Enum

    Public Enum onSignalLoss
        cleared = 0
        suspendScan = 1
        endScan = 2
        doNothing = 3
    End Enum

    Public Enum StateResolution
        second
        minute
        hour
        day
        month
    End Enum

    Public Enum ScanState
        First
        Stopped
        Paused
        Completed
    End Enum

    ' GetFileList builds its operator from these bits; none (all files) is ">=".
    <Flags()> Public Enum SQLMatchType
        cleared = 0
        GT = 1
        LT = 2
        EQ = 4
        none = GT Or EQ
    End Enum

    <Flags()> Public Enum MatchType
        cleared = 0
        CCN = 1
        IBAN = 2
        NINO = 4
        RTN = 8
        SIN = 16
        SSN = 32
        Other = 64
    End Enum

    Public Enum formObjectType
        STATUSMSG
        PAUSETOGGLE
        TREENODE
        COUNTER
        KILLSCAN
    End Enum

    Public Enum editState
        cleared = 0
        EDIT
        NEWENTRY
        CLOSED
    End Enum

    Public Enum doneType
        NO = 0
        FILE
        PATTERN
    End Enum

    Public Enum WhiteListCompare
        NoCompare = 0
        PathOnly = 1
        PathAndHash = 2
        HashOnly = 3
    End Enum

    Public Enum WebModeOptions
        cleared = 0
    End Enum

    Public Enum ScanType
        Undefined = 0
        FullScan
        Incremental
    End Enum

    Public Enum ScanProvenance
        Undefined = 0
        UserLoaded
        NewlyCreated
    End Enum

    <Flags()> Public Enum RunOptions
        cleared = 0
        ExitWhenDone = 1
        Minimize = 2
        Silent = 4
        Restore = 8
    End Enum

    Public Enum RunMode
        cleared = 0
        Disk = 1
        Web = 2
    End Enum

    Public Enum ReportType
        cleared = 0
        Scan
        Activity
        HitReport
    End Enum

    <Flags()> Public Enum MetricTypes
        cleared = 0
        MachineList = 1
        HitMetrics = 2
        FileMetrics = 4
        RemediationMetrics = 8
    End Enum

    ' The bits hide menus; FullMask, the full menus, hides none (grab_interface resets to it).
    <Flags()> Public Enum MenuVisibility
        cleared = 0
        FullMask = 0
        NoSettings = 1
        NoLoadXML = 2
    End Enum

    Public Enum MIMEDispo
        cleared = 0
    End Enum

    Public Enum LogType
        cleared = 0
    End Enum

    Public Enum LRegexOptions
        cleared = 0
    End Enum

    Public Enum FileTypes
        cleared = 0
    End Enum

    ' used as bit flags
    <Flags()> Public Enum IncrementalDispo
        cleared = 0
        [Nothing] = 1
        Changed = 2
        NewFiles = 4
        RemoveDeleted = 8
        Missed = 16
    End Enum

    Public Enum Form8_Dispo
        SkipPaths
    End Enum

    Public Enum FailMode
        cleared = 0
        UserConfig
        GlobalConfig
    End Enum

    <Flags()> Public Enum DiskModeOptions
        cleared = 0
        NoAtime = 1
        AllLocalDrives = 2
        Recurse = 4
        ScanEFS = 8
    End Enum

    Public Enum ConfigLoc
        HKLM
        HKCU
    End Enum

    Public Enum SearchNotices
        cleared = 0
        inscan
        orphans
    End Enum

    Public Enum Validator
        cleared = 0
        None
        SSN
        NSSN
        CCN
        RTN
        IBAN
        TFN
        BLOOM
        DAISYSSN
        JOEL
    End Enum

    Public Enum ValidatorExtras
        cleared = 0
        US_SSN
        CanadianSIN
    End Enum

    ' Hides System.IO.DriveType for the files that import System.IO.
    <Flags()> Public Enum DriveType
        cleared = 0
        Localdisk = 1
        CD = 2
        Network = 4
        NoRoot = 8
        RAMDrive = 16
        Removable = 32
    End Enum

    Public Enum SearchResult
        cleared = 0
        match
    End Enum

    Public Enum CryptoAction
        Encrypt
        Decrypt
    End Enum

    Public Structure formUpdateStruct
        Public updateType As formObjectType
        Public data_array() As Object
    End Structure

    Public Class scan_notice_info
        Public rowid As String
        Public filename As String
        Public notice As String
        Public dt_found As String
    End Class

End Module
