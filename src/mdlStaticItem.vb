Partial Public Module mdlStatic
    Public Enum HTEFF_TYPE
        ANTI_NEGO
        ANTI_SLEEP
        CONFUSION_ATTACK
        CRITICAL_ALWAYS
        FINER_TRACE
        LABEL_PRINT
        SCAN_EXITER
        SILENT_STEP
    End Enum

    Public Function GetItemProp(ByVal item As clsItem) As Boolean
    End Function

    Public Function GetItemModelNo(ByVal floorNo As Integer) As Integer
    End Function

    Public Function GetItemRange(ByVal model As Integer) As Byte
    End Function
End Module
