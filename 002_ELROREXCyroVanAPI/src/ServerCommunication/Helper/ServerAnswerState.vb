Namespace Global.ELROREX.CyroVan.Protocol

    ''' <summary>
    ''' State of a ServerAnswer, sent as ProtoServerAnswer.State.
    ''' </summary>
    Public Enum ServerAnswerState
        OK = 0
        ERROR_ = 1
        NO_SUCH_USER = 2
        USER_ALREADY_EXISTS = 3
        WRONG_ARGUMENTS = 4
        WRONG_PW = 5
    End Enum

End Namespace
