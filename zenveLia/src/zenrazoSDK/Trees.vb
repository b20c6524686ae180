Namespace Global.zenrazoSDK.Trees

    ''' <summary>
    ''' The type of zenrazoTreeView's tree field; nothing calls a member of it.
    ''' </summary>
    Public Class TrainOfTrainsOfTrainsOfStrings
    End Class

End Namespace
