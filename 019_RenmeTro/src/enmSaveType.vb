''' <summary>
''' OfflineCallInfo.SaveType: the format of the call's file, as the offline processing (026's
''' TFileType) stores it.
''' </summary>
Public Enum enmSaveType
    Wav_Linear_8_Alaw = 2
    Wav_Stereo_24_48 = 3
    MP3 = 6
End Enum
''' <summary>
''' OfflineCallInfo.CallType, as the recorders (026/014's TCallType) store it.
''' </summary>
Public Enum enmCallType
    Manual_None = 0
    Incoming_MissedCall = &H10
    Incoming_SavedCall = &H11
    Outgoing = &H20
End Enum
