''' <summary>
''' 設定値(SetVal_*)の種類です。値は保存文字列に書かれる種類番号で、
''' Param_EventBlockDBChange の *_ID 定数と同じ番号です。
''' </summary>
Public Enum CtypeValMode
    ''' <summary>
    ''' Each member takes its number from a Param_EventBlockDBChange constant, so changing an *_ID
    ''' constant there changes which stored number maps to that member.
    ''' </summary>
    Int = Param_EventBlockDBChange.INT_ID
    Str = Param_EventBlockDBChange.STR_ID
    Addr = Param_EventBlockDBChange.SETADDR_ID
    PutObj = Param_EventBlockDBChange.PUTOBJ_ID
    Enum_Item = Param_EventBlockDBChange.ENUMINT_ID
    Obj = Param_EventBlockDBChange.OBJ_ID
    Map = Param_EventBlockDBChange.MAP_ID
    Sound_Item = Param_EventBlockDBChange.SOUND_ID
    Key_Item = Param_EventBlockDBChange.KEY_ID
End Enum
