''' <summary>
''' Checks clsCollection as an ordered list with keys that ignore case. Items are added with a key,
''' either at a 1-based position or after an existing key. They are then read by key or position
''' with a fallback, removed, enumerated and cloned.
''' </summary>
Public Class CollectionTests
    <Fact>
    Public Sub KeyedCollection()
        Dim col As New clsCollection
        Assert.True(col.Add("a", "ka"))
        Assert.True(col.Add("c", "kc"))
        ' Inserting at position 1 gives first, a, c; the next line places b after ka, giving
        ' first, a, b, c.
        Assert.True(col.Add("first", "k0", 1))
        Assert.True(col.Add("b", "kb", Nothing, "ka"))
        Assert.Equal(4L, col.Count)
        Assert.Equal("b", col.Item("KB"))
        Assert.Equal("first", col.Item(1))
        Assert.Equal("def", col.Item(9, "def"))
        Assert.True(col.Remove("kc"))
        Assert.True(col.Remove(1))
        Dim items As New List(Of Object)
        For Each o In col
            items.Add(o)
        Next
        Assert.Equal({"a", "b"}, items)
        Dim copy As clsCollection = col.Clone()
        ' The copy keeps its two items after the original loses "a", so Clone gives a separate
        ' list.
        Assert.True(col.Remove("ka"))
        Assert.Equal(2L, copy.Count)
        Assert.Equal("a", copy.Item(1))
        SyncLock copy.SyncRoot
        End SyncLock
    End Sub

    <Fact>
    Public Sub DuplicateAndMissingKeys()
        Dim col As New clsCollection
        Assert.True(col.Add("a", "key"))
        ' Refused because "KEY" equals "key" when case is ignored.
        Assert.False(col.Add("b", "KEY"))
        ' A call that gives both a position and an after-argument is refused.
        Assert.False(col.Add("c", "other", 1, 1))
        Assert.False(col.Remove("missing"))
        Assert.False(col.Remove(5))
        Assert.Equal("def", col.Item("missing", "def"))
        Assert.Equal(1L, col.Count)
    End Sub
End Class
