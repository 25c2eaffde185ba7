' The VB6 support the migrated files call by this name.
Module VisualBasic6_Support
    ' The screen, in the pixels the forms are placed in.
    Public ReadOnly Property Screen6 As Rectangle
        Get
            Return Screen.PrimaryScreen.Bounds
        End Get
    End Property

    ' The VBLibrary stand-in needs no set-up before its forms and functions are used.
    Public Sub EnsureVB6LibraryInitialization()
    End Sub
End Module
