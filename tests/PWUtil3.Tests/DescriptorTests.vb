Imports PWID

Public Class DescriptorTests
    ''' <summary>
    ''' Counts how often the overridable Dispose is reached, so the test can check that repeated
    ''' Dispose calls reach it once.
    ''' </summary>
    Private Class CountingBase
        Inherits clsPWBase
        Public Disposed As Integer
        Protected Overrides Function Dispose(ByVal disposing As Boolean) As Boolean
            Disposed += 1
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Initialise needs an event sink; this form counts OnUnload calls so the test can check that
    ''' Unload notifies it once.
    ''' </summary>
    Private Class Sink
        Inherits Form
        Implements IPACTwareControlEvents, IPACTwareWindow
        Public Unloads As Integer
        Public Sub OnUnload() Implements IPACTwareControlEvents.OnUnload
            Unloads += 1
        End Sub
    End Class

    <Fact>
    Public Sub DescriptorsKeepTheirIdAndDisposeOnce()
        Dim base As New CountingBase
        Dim id As String = base.id
        ' The id is a GUID in braces with upper-case hex, and it stays the same for each read.
        Assert.Matches("^\{[0-9A-F-]{36}\}$", id)
        Assert.Equal(id, CType(base, IPACTwareDescriptor).id)
        ' The version comes from the assembly of the derived type, here the test assembly; a plain
        ' clsPWBase reports PWUtil3's own assembly version.
        Assert.Equal(GetType(DescriptorTests).Assembly.GetName().Version.ToString(), base.version)
        Assert.Equal(GetType(clsPWBase).Assembly.GetName().Version.ToString(), New clsPWBase().version)
        base.Dispose()
        ' The second Dispose must not reach the override again; IsDisposed stays True and the
        ' counter stays 1.
        base.Dispose()
        Assert.True(base.IsDisposed)
        Assert.Equal(1, base.Disposed)

        Dim info As IPACTwareInfomation = New clsDebug
        Assert.Equal("{014E0071-2B69-4970-AB2E-34726133179A}", info.id)
        Assert.Equal(PACTwareEnumObjectTyp.IT_Utility, CType(info, IPACTwareDescriptor).typ)
        ' Name reports the test assembly's name, not "PWUtil3".
        Assert.Equal("PWUtil3.Tests", info.Name)
        Assert.Equal("3.1.0.0", info.version)
    End Sub

    <Fact>
    Public Sub ProtocolsById()
        Dim protocols As New clsProtocolCollection
        Dim one As New clsProtocol("{P1}", "one")
        protocols.Add(one)
        protocols.Add(New clsProtocol("{P2}", "two"))
        Assert.Equal(2, protocols.Count)
        ' Lookup by a string id ignores case ("{p2}" finds "{P2}"), while an Integer is a 1-based
        ' position.
        Assert.Equal("two", protocols.Item("{p2}").Name)
        Assert.Same(one, protocols.Item(1))
        Assert.Equal("{P1}", CType(one, IPACTwareDescriptor).id)
        ' Removal matches by id, not by instance, so a new object with id {P1} removes the first
        ' one.
        protocols.Remove(New clsProtocol("{P1}", "other"))
        Assert.Equal(1, protocols.Count)
        ' An id that is no longer present gives Nothing rather than an error.
        Assert.Null(protocols.Item("{P1}"))
    End Sub

    <Fact>
    Public Sub MenusAddFindAndRemove()
        Dim menu As New clsMenu
        Dim file As New clsMenuItem("File", False, True, Nothing, Nothing, PACTwareEnumUserinterfaceType.PACTwareEnumUserinterfaceType_Default, "info")
        Dim open As New clsMenuItem("Open", True, False, Nothing, file, PACTwareEnumUserinterfaceType.PACTwareEnumUserinterfaceType_Default, "")
        menu.Add(file)
        menu.Add(open)
        Assert.Equal(2L, menu.Count)
        ' A menu item is found by its own id string as well as by its 1-based position.
        Assert.Same(open, menu.Item(open.id))
        Assert.Same(file, menu.Item(1))
        Dim item As IPACTwareMenuItem = menu.Item(2)
        Assert.Equal({"Open", "True", "False"}, {item.Caption, item.Checked.ToString(), item.Enabled.ToString()})
        Assert.Same(file, item.Parent)
        Assert.Equal("info", file.UiTypInfo)
        ' Removing position 1 shifts "Open" into position 1.
        menu.Remove(1)
        Assert.Same(open, menu.Item(1))
        menu.Remove(open)
        Assert.Equal(0L, menu.Count)
    End Sub

    <Fact>
    Public Sub BaseControlIsInitialisedAndUnloadedOnce()
        Dim sink As New Sink
        Dim ctrl As IPACTwareControl = New ctrlPWBase
        ' A Nothing source object is accepted.
        Assert.True(ctrl.Initialise(sink, Nothing, PACTwareEnumUserinterfaceType.PACTwareEnumUserinterfaceType_Default, ""))
        ctrl.Language = 1031
        Assert.Equal(1031, ctrl.Language)
        Assert.Equal(PACTwareEnumObjectTyp.PACTwareEnumObjectTyp_UserControl, CType(ctrl, IPACTwareDescriptor).typ)
        Assert.True(ctrl.Unload())
        ' A second Unload still returns True, but the sink is told only once.
        Assert.True(ctrl.Unload())
        Assert.Equal(1, sink.Unloads)
        sink.Dispose()
    End Sub
End Class
