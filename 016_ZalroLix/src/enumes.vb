''' <summary>
''' Enumerations for object kinds, hook states, file formats, save modes and activation states, with
''' some members aliasing others.
''' </summary>
Public Enum enmNORDAREXObjects
   ''' <summary>
   ''' Members get implicit values from 0 in order (servers 0, voiseoff 22), so inserting one shifts
   ''' every later value.
   ''' </summary>
   servers
   ConnectedServer
   StoppedServer
   CardOnline
   ChannelOnline
   StartSave
   StopSave
   CardOffline
   Channel16
   Channel16Recording
   ChannelOffHookBigRecording
   ChannelOffHookBig
   ChannelOnHookBigRecording
   ChannelOnHookBig
   ChannelRingBigRecording
   ChannelRecording
   ChannelZeroRecording
   ChannelZero
   CardQuestion
   ChannelOffline
   UnKnownServer
   voiseon
   voiseoff
End Enum

Public Enum enmHookState

   HookState_OffHook = 0
   HookState_OnHook = 1
   HookState_UnKnown = 2
   HookState_Ring = 3
   HookState_DisConnet = 4
   ''' <summary>
   ''' These alias 0 and 1, matching HookState_OffHook and HookState_OnHook.
   ''' </summary>
   enmHookState_Hookoff = HookState_OffHook
   enmHookState_Hookon = HookState_OnHook
   enmHookState_SpecialDialing = 5
End Enum

''' <summary>
''' No member is 0, so a default enmFileSaveType matches no name.
''' </summary>
Public Enum enmFileSaveType
   Wave8 = 2
   Wave24 = 4
   Mp3 = 6
End Enum

Public Enum enmSaveMode
   SaveMode_DefHox = 0
   SaveMode_Hook = 1      'ձայնագրում սեղմված դղյակի դեպքում
   SaveMode_Hox = 2       'ձայնագրում միայն զանգի դեպքում
   SaveMode_Conditional = 4   'ձայնագրում ձայնի առկայության պայմանի դեպքում
   SaveMode_None = 8
   DefHox = SaveMode_DefHox
   Hook = SaveMode_Hook
   Hox = SaveMode_Hox
End Enum  ' ձայնագրման ակտիվ/պասիվ վիճակը


''' <summary>
''' An unset value is 0, which reads as Trying; 3 is unnamed.
''' </summary>
Public Enum enmRecorderActivition
   Trying = 0
   Active = 1
   Disabled = 2
   Registered = 4
End Enum
