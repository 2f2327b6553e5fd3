''' <summary>Text filter values of CamMenuSettings.Filter (the filter bits 32/64 of SetSaveAddParam).</summary>
Public Enum eFILTER
    ''' <summary>Quality filter (bit 32).</summary>
    LOOPTIL_CANCELED = 1
    ''' <summary>Text and image filter (bits 32 and 64).</summary>
    LOOPTIL_CANCELED_IMG_TXT = 3
End Enum
