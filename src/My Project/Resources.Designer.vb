Namespace My.Resources
    ' The program's own art is not in the first commit: every image here is a blank placeholder.
    Friend Module Resources
        Friend ReadOnly Property undo As New Bitmap(16, 16)
        Friend ReadOnly Property redo As New Bitmap(16, 16)
        Friend ReadOnly Property rotationIcon As Icon = Icon.FromHandle(New Bitmap(32, 32).GetHicon())
        Friend ReadOnly Property AddConstructionpart As New Bitmap(400, 300)
        Friend ReadOnly Property AddItem As New Bitmap(400, 300)
        Friend ReadOnly Property resize As New Bitmap(400, 300)
        Friend ReadOnly Property input As New Bitmap(400, 300)
        Friend ReadOnly Property delete As New Bitmap(400, 300)
        Friend ReadOnly Property replace As New Bitmap(400, 300)
        Friend ReadOnly Property berekeningen As New Bitmap(400, 300)
        Friend ReadOnly Property NVM As New Bitmap(400, 300)
        Friend ReadOnly Property scale As New Bitmap(400, 300)
        Friend ReadOnly Property black As New Bitmap(400, 300)
        Friend ReadOnly Property white As New Bitmap(400, 300)
    End Module
End Namespace
