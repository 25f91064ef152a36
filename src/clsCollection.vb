Option Strict Off
Option Explicit On
'*******************************************************************************
'Datei:            clscollection.vb
'
'PACTware Versions:       4.0
'Thema:            Collection class
'
'
'Unit-Namespace:  PWUtil3
'Assembly-Name:    PWUtil3.dll
'
'******************************************************************************
''' <summary>
''' Collection class
''' </summary>
''' <remarks></remarks>
Public Class clsCollection

#Region "PRIVATE OBJECTS"

    ''' <summary>
    ''' bypassed vb6 collection object
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Col As Collection
    ''' <summary>
    ''' Handed out through SyncRoot; the class itself never takes this lock.
    ''' </summary>
    Private m_LockObject As Object
#End Region

#Region "PUBLIC PROPERTIES"

    ''' <summary>
    ''' Gets item count
    ''' </summary>
    ''' <value>long</value>
    ''' <returns>long</returns>
    ''' <remarks>excludes deleted items</remarks>
    Public ReadOnly Property Count() As Long
        Get
            Return m_Col.Count
        End Get
    End Property

    ''' <summary>
    ''' gets the syncroot object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SyncRoot() As Object
        Get
            Return m_LockObject
        End Get
    End Property
#End Region

#Region "PUBLIC METHODS"

    ''' <summary>
    ''' adds an item
    ''' </summary>
    ''' <param name="item">object must be a reference object</param>
    ''' <param name="key">string with unique key</param>
    ''' <param name="before">Add before key (ignore key param)</param>
    ''' <param name="after">Add after key (ignore key param)</param>
    ''' <returns>boolean</returns>
    ''' <remarks>both before and after param are either string or long</remarks>
    Public Function Add(ByVal item As Object, _
              Optional ByVal key As String = Nothing, _
              Optional ByVal before As Object = Nothing, _
              Optional ByVal after As Object = Nothing) As Boolean
        Dim result As Boolean
        result = False
        Try
            ' Collection keys are compared without regard to case. A duplicate key, or giving both
            ' before and after, throws, and that is reported as False. A key of Nothing adds the
            ' item without a key.
            m_Col.Add(item, key, before, after)
            result = True
        Catch ex As Exception

        End Try
        Return result
    End Function

    ''' <summary>
    ''' removes an item from collection
    ''' </summary>
    ''' <param name="key">string that identifies item</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function Remove(ByVal key As String) As Boolean
        Dim result As Boolean
        result = False
        Try
            m_Col.Remove(key)
            result = True
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' removes an item from collection
    ''' </summary>
    ''' <param name="index">long that identifies item</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function Remove(ByVal index As Integer) As Boolean
        Dim result As Boolean
        result = False
        Try
            ' Collection positions start at 1, so the first item is index 1.
            m_Col.Remove(index)
            result = True
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Gets item enumerator for enumerate using
    ''' </summary>
    ''' <returns>Item enumerator</returns>
    ''' <remarks></remarks>
    Public Function GetEnumerator() As System.Collections.IEnumerator
        Return m_Col.GetEnumerator()
    End Function

    ''' <summary>
    ''' gets an item from collection
    ''' </summary>
    ''' <param name="index">string key or long index - objects are less desired</param>
    ''' <returns>Object if found, default else</returns>
    ''' <remarks></remarks>
    Public Function Item(ByVal index As Object, _
            Optional ByVal defvalue As Object = Nothing) As Object
        ' A missing key or an out-of-range position returns defvalue. A String is looked up as a
        ' key and a number as a 1-based position.
        Dim result As Object
        result = defvalue
        Try
            result = m_Col.Item(index)
        Catch ex As Exception

        End Try
        Return result

    End Function

    ''' <summary>
    ''' Copy collection to a new one
    ''' </summary>
    ''' <returns>New Collection object</returns>
    ''' <remarks>new variable will not enumerate previously deleted items</remarks>
    Public Function Clone() As Object
        Dim newcol As Collection
        newcol = New Collection
        ' Items are added without their keys, so the copy can only be read by position. The item
        ' objects themselves are shared with the original.
        For Each item As Object In m_Col
            newcol.Add(item)
        Next
        Dim col As New clsCollection(newcol)
        Return col
    End Function

#End Region

#Region "CONSTRUCTOR"
    
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks>empty constructor</remarks>
    Public Sub New()
        m_LockObject = New Object
        m_Col = New Collection
    End Sub

    ''' <summary>
    ''' bypass collection object
    ''' </summary>
    ''' <param name="col">Collection object</param>
    ''' <remarks>May be used to change from vb6 collectionobjects</remarks>
    Friend Sub New(ByVal col As Collection)
        ' The given collection is wrapped directly, not copied.
        m_LockObject = New Object
        m_Col = col
    End Sub
#End Region

End Class
