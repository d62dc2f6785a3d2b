' Stand-in for the outside MAPI33 library (its property tags). Not the original: the tag values
' are MAPI's own (property id in the high word, property type in the low word).
Namespace MAPI33

    Public Enum Tags As Integer
        PR_MESSAGE_CLASS = &H1A001E
        PR_SUBJECT = &H37001E
        PR_SENDER_NAME = &HC1A001E
        PR_MESSAGE_DELIVERY_TIME = &HE060040
        PR_STORE_ENTRYID = &HFFB0102
        PR_ENTRYID = &HFFF0102
        PR_BODY = &H1000001E
        PR_DISPLAY_NAME = &H3001001E
        PR_IPM_SUBTREE_ENTRYID = &H35E00102
        PR_SUBFOLDERS = &H360A000B
        PR_CONTAINER_HIERARCHY = &H360E000D
        PR_SERVICE_UID = &H3D0C0102
        PR_PST_PATH = &H6700001E
    End Enum

End Namespace
