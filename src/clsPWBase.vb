' Base class for PACTware objects. It gives each object a GUID id created on first use, a version
' taken from the concrete type's assembly, fixed informational texts, and a Dispose that runs only
' once. Subclasses override Dispose(Boolean) for their cleanup and the descriptor or information
' properties for their own values.
Imports PWID
Public Class clsPWBase
    Implements IDisposable
    Implements IPACTwareDescriptor
    Implements IPACTwareInfomation
    Private m_Id As String

    ''' <summary>
    ''' Kept as an Integer so Interlocked.Exchange can set it atomically; 0 means not yet disposed.
    ''' </summary>
    Private m_Disposed As Integer = 0
    Protected Overridable Function Dispose(ByVal disposing As Boolean) As Boolean
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Exchange returns the previous value, so only the first Dispose call proceeds, even
        ' across threads.
        If (Threading.Interlocked.Exchange(m_Disposed, 1) = 1) Then Return
        Dim explicitCalled As Boolean = Me.Dispose(True)
        ' Finalization is suppressed only when the override returns True; the base version always
        ' returns True.
        If explicitCalled Then GC.SuppressFinalize(Me)
    End Sub

    Public ReadOnly Property IsDisposed() As Boolean
        Get
            Return m_Disposed <> 0
        End Get
    End Property


#Region " IPACTwareDescriptor Members "

    Public Overridable ReadOnly Property id() As String Implements IPACTwareDescriptor.id
        Get
            ' Created on the first read and then kept, so the object's id stays the same for its
            ' lifetime; the format comes from clsGuid.GetGuid.
            If m_Id = "" Then
                m_Id = clsGuid.GetGuid
            End If

            Return m_Id
        End Get
    End Property

    Public Overridable ReadOnly Property typ() As PWID.PACTwareEnumObjectTyp Implements IPACTwareDescriptor.typ
        Get
            ' Nothing converts to the enum's zero value.
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property version() As String Implements IPACTwareDescriptor.version
        Get
            Dim asm As Reflection.Assembly
            ' The assembly of the plug-in's own class, whoever reads the version.
            asm = Me.GetType.Assembly

            Return asm.GetName.Version.ToString()
        End Get
    End Property

#End Region

#Region " IPACTwareInfomation Members "

    Public Overridable ReadOnly Property Company() As String Implements IPACTwareInfomation.Company
        Get
            Return "Sample Tools Association"
        End Get
    End Property

    Public Overridable ReadOnly Property CompanyIcon() As System.Drawing.Icon Implements IPACTwareInfomation.CompanyIcon
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property Description() As String Implements IPACTwareInfomation.Description
        Get
            Return "PACtware 3.0 General object"
        End Get
    End Property

    Public Overridable ReadOnly Property Icon() As System.Drawing.Icon Implements IPACTwareInfomation.Icon
        Get
            Return Nothing
        End Get
    End Property

    Public Overridable ReadOnly Property Name() As String Implements IPACTwareInfomation.Name
        Get
            Return "PW Object"
        End Get
    End Property

#End Region

End Class
