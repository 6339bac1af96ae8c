' Stand-in for AKSHASP, the COM interop of the HASP USB-key API that USBKey_Mod calls.
' It is a key that is never attached: every login answers "key not found" (status 7), every
' session, memory file and legacy object stays logged out, and every call made on them answers
' with an error status. Nothing it returns lets a licence check pass. It builds as Interop.AKSHASP.dll
' (AKSHASP.vbproj), the file the key diagnostics look for before they try the key.
' Encryption (Crypt, GetKey) is declared with no decoder: it decodes nothing and throws.
Namespace AKSHASP

    Public Enum HaspOptions
        HASP_SESSION_ONLY = 1
    End Enum

    Public Enum HaspFileID
        HASPFILEID_MAIN = 0
        HASPFILEID_LICENSE = 1
    End Enum

    Public Enum HaspFileType
        HaspFileTypeByte = 1
    End Enum

    ''' <summary>Status numbers this stand-in answers with.</summary>
    Friend Module HaspStatus
        Friend Const KeyNotFound As Integer = 7
        Friend Const InvalidHandle As Integer = 9
        Friend Const AlreadyLoggedOut As Integer = 503
    End Module

    ''' <summary>Creates the features, key objects and byte collections of the API.</summary>
    Public Class HaspApplication

        Public Function FromProgNumFeature(ByVal FeatureNum As Integer) As HaspFeature
            Return New HaspFeature(FeatureNum)
        End Function

        Public ReadOnly Property ProgNumDefaultFeature As HaspFeature
            Get
                Return New HaspFeature(0)
            End Get
        End Property

        Public Function Hasp(ByVal Feature As HaspFeature) As Hasp
            Return New Hasp(Feature)
        End Function

        Public ReadOnly Property Collection As HaspCollection
            Get
                Return New HaspCollection
            End Get
        End Property

    End Class

    Public Class HaspFeature

        Public ReadOnly FeatureNum As Integer
        Public Options As HaspOptions

        Public Sub New(ByVal FeatureNum As Integer)
            Me.FeatureNum = FeatureNum
        End Sub

        Public Function SetOptions(ByVal AddOptions As HaspOptions, ByVal RemoveOptions As HaspOptions) As Boolean
            Options = (Options Or AddOptions) And Not RemoveOptions
            Return True
        End Function

    End Class

    ''' <summary>A login session on one feature of the key. No key is attached, so it never logs in.</summary>
    Public Class Hasp

        Public ReadOnly Feature As HaspFeature

        Public Sub New(ByVal Feature As HaspFeature)
            Me.Feature = Feature
        End Sub

        Public Function Login(ByVal VendorCode As String) As Integer
            Return HaspStatus.KeyNotFound
        End Function

        Public Function Logout() As Integer
            Return HaspStatus.AlreadyLoggedOut
        End Function

        Public ReadOnly Property IsLoggedIn As Boolean
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property HasLegacy As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>Format names passed to GetSessionInfo.</summary>
        Public ReadOnly Property KeyInfo As String
            Get
                Return "keyinfo"
            End Get
        End Property

        Public ReadOnly Property SessionInfo As String
            Get
                Return "sessioninfo"
            End Get
        End Property

        Public Function GetSessionInfo(ByVal Format As String) As HaspData
            Return New HaspData(HaspStatus.InvalidHandle)
        End Function

        Public Function GetFile(ByVal FileID As HaspFileID) As HaspFile
            Return New HaspFile
        End Function

        Public Function GetLegacy() As HaspLegacy
            Return New HaspLegacy
        End Function

        Public Function Encrypt(ByVal Data As HaspCollection) As Integer
            Return HaspStatus.InvalidHandle
        End Function

        Public Function Decrypt(ByVal Data As HaspCollection) As Integer
            Return HaspStatus.InvalidHandle
        End Function

    End Class

    ''' <summary>A memory file of the key, reached only through a logged-in session.</summary>
    Public Class HaspFile

        Public Property FilePos As Integer

        Public ReadOnly Property IsLoggedIn As Boolean
            Get
                Return False
            End Get
        End Property

        Public Function TypeSize(ByVal FileType As HaspFileType) As Integer
            Return 1
        End Function

        Public Function FileSize() As HaspData
            Return New HaspData(HaspStatus.InvalidHandle)
        End Function

        Public Function ReadByte() As HaspData
            Return New HaspData(HaspStatus.InvalidHandle)
        End Function

        Public Function WriteByte(ByVal Value As Byte) As Integer
            Return HaspStatus.InvalidHandle
        End Function

    End Class

    ''' <summary>The legacy (network idle time) interface of a session.</summary>
    Public Class HaspLegacy

        Public ReadOnly Property IsLoggedIn As Boolean
            Get
                Return False
            End Get
        End Property

        Public Function SetIdleTime(ByVal Minutes As Short) As Integer
            Return HaspStatus.InvalidHandle
        End Function

    End Class

    ''' <summary>The answer of a read: a status and, when it is 0, the value read.</summary>
    Public Class HaspData

        Public ReadOnly Property Status As Integer
        Public ReadOnly Property [Byte] As Byte
        Public ReadOnly Property [Integer] As Integer
        Public ReadOnly Property [Long] As Integer
        Public ReadOnly Property [String] As String = ""

        Public Sub New(ByVal Status As Integer)
            Me.Status = Status
        End Sub

    End Class

    ''' <summary>The byte buffer handed to Encrypt and Decrypt.</summary>
    Public Class HaspCollection

        Private ReadOnly Bytes As New List(Of Byte)

        Public Sub Add(ByVal Value As Byte)
            Bytes.Add(Value)
        End Sub

        Public Sub Clear()
            Bytes.Clear()
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Bytes.Count
            End Get
        End Property

        Public Function Item(ByVal Index As Integer) As Byte
            Return Bytes(Index)
        End Function

    End Class

    ''' <summary>
    ''' The decoder of the program's encrypted key tables. It is not part of this build: both calls
    ''' throw, and no table is decoded. They are reached only after a successful login.
    ''' </summary>
    Public Class Encryption

        Public Shared Function Crypt(ByVal Action As String, ByVal Key As String, ByVal Text As String) As String
            Throw New NotSupportedException("The key-table decoder is not part of this build.")
        End Function

        Public Shared Function GetKey(ByVal KeyNum As Integer) As String
            Throw New NotSupportedException("The key-table decoder is not part of this build.")
        End Function

    End Class

End Namespace
