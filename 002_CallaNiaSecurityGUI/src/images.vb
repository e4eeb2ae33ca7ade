''' <summary>
''' The tree and list images of the licence manager, made on first use and disposed together.
''' Each is a blank 16 x 16 placeholder.
''' </summary>
Friend Class images
    Implements IDisposable

    ''' <summary>
    ''' Cache keyed by image name. Each bitmap is created once and owned here until Dispose.
    ''' </summary>
    Private m_Images As New Dictionary(Of String, Image)

    ''' <summary>
    ''' Creates a blank 16 x 16 bitmap the first time a name is asked for, then returns that same
    ''' instance on every later call. Callers therefore share it and should not dispose it
    ''' themselves.
    ''' </summary>
    Private Function GetImage(ByVal Name As String) As Image
        If Not m_Images.ContainsKey(Name) Then
            m_Images.Add(Name, New Bitmap(16, 16))
        End If
        Return m_Images(Name)
    End Function

    ''' <summary>
    ''' Each property passes its own key to GetImage. Two properties using the same key would share
    ''' one bitmap.
    ''' </summary>
    Public ReadOnly Property Configuration() As Image
        Get
            Return GetImage("Configuration")
        End Get
    End Property

    Public ReadOnly Property Server() As Image
        Get
            Return GetImage("Server")
        End Get
    End Property

    Public ReadOnly Property ServerRestricted() As Image
        Get
            Return GetImage("ServerRestricted")
        End Get
    End Property

    Public ReadOnly Property LocalHostRunning() As Image
        Get
            Return GetImage("LocalHostRunning")
        End Get
    End Property

    Public ReadOnly Property LocalHostStopped() As Image
        Get
            Return GetImage("LocalHostStopped")
        End Get
    End Property

    Public ReadOnly Property Local() As Image
        Get
            Return GetImage("Local")
        End Get
    End Property

    Public ReadOnly Property HardwareLock() As Image
        Get
            Return GetImage("HardwareLock")
        End Get
    End Property

    Public ReadOnly Property HardwareLockMissing() As Image
        Get
            Return GetImage("HardwareLockMissing")
        End Get
    End Property

    Public ReadOnly Property FloatingLock() As Image
        Get
            Return GetImage("FloatingLock")
        End Get
    End Property

    Public ReadOnly Property FloatingLockedLocalHost() As Image
        Get
            Return GetImage("FloatingLockedLocalHost")
        End Get
    End Property

    Public ReadOnly Property MacLock() As Image
        Get
            Return GetImage("MacLock")
        End Get
    End Property

    Public ReadOnly Property OpenFolder() As Image
        Get
            Return GetImage("OpenFolder")
        End Get
    End Property

    Public ReadOnly Property LicenseInUse() As Image
        Get
            Return GetImage("LicenseInUse")
        End Get
    End Property

    ''' <summary>
    ''' Repeated reads return the identical Image object, so comparing by reference against this
    ''' property works.
    ''' </summary>
    Public ReadOnly Property DefaultLicense() As Image
        Get
            Return GetImage("DefaultLicense")
        End Get
    End Property

    ''' <summary>
    ''' Disposes every cached bitmap, including any still shown by tree or list controls, which then
    ''' hold disposed images.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each img As Image In m_Images.Values
            img.Dispose()
        Next
        ' Emptying the cache makes a later property read create a fresh bitmap instead of
        ' returning a disposed one.
        m_Images.Clear()
    End Sub

End Class
