''' <summary>
''' Stand-in for Chilkat's Global class. Chilkat's own .NET builds are Windows-native and cannot be
''' loaded here, so this small replacement takes their place. UnlockBundle is Chilkat's licence and
''' trial check: it refuses every code it is given. Only a test's own call may set BlnUnlockedByTest.
''' </summary>
Public Class [Global]
    Private mstrLastErrorText As String = ""

    ''' <summary>
    ''' Set only by a test itself, so that tests can run behind the licence check.
    ''' </summary>
    Public Shared Property BlnUnlockedByTest As Boolean = False

    Public Property VerboseLogging As Boolean

    Public ReadOnly Property LastErrorText As String
        Get
            Return mstrLastErrorText
        End Get
    End Property

    Public Function UnlockBundle(pstrUnlockCode As String) As Boolean
        If BlnUnlockedByTest Then
            mstrLastErrorText = ""
            Return True
        End If
        mstrLastErrorText = "UnlockBundle: the component is not unlocked; the unlock code was refused."
        Return False
    End Function
End Class
