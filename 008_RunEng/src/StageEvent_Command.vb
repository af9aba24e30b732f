''' <summary>
''' デザイナーが個別に扱うイベントコマンドのID（EventEngine.RegistrationEvent の登録ID）。
''' </summary>
Public Enum StageEvent_Command
    ''' <summary>
    ''' 押されたキーによる分岐コマンド。RegistrationEvent は 7 を登録しておらず、押されたキーの判定は
    ''' StageEvent_If の比較対象（Param_If_NowPushingKey）で行うため、このIDのコマンドは作られない。
    ''' </summary>
    IfPushKey = 7
End Enum
