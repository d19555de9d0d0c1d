' Keeps string items under unique string keys and serves them by key or by 1-based position in key
' order. Records are appended to InternalData in arrival order, while IndexArray holds their slots
' sorted by StrComp on the key, which is what BinarySearch probes. ReMove drops only the
' IndexArray entry, and the record stays until Compact rewrites InternalData in sorted order.
' Boolean results are True when nothing changed and False on success.
Imports Microsoft.VisualBasic.Compatibility

Friend Class SortObject

    Private Structure typSortObject
        Dim sKey As String
        Dim sItem As String
    End Structure

    Private InternalData() As typSortObject
    Private IndexArray() As Integer
    ''' <summary>
    ''' mlngCount is the number of live keys (the IndexArray length), and mlngRecordCount is the
    ''' number of InternalData slots used, including removed ones.
    ''' </summary>
    Private mlngCount As Integer
    Private mlngRecordCount As Integer
    Private mlngUbound As Integer
    Private mlngSortOrder As Integer

    Enum enumOrder
        Order_By_Asc = 0
        Order_By_Desc = 1
    End Enum
    Public Function Add(ByRef pstrItem As String, ByRef pstrKey As String) As Boolean
        Dim lngpos As Integer
        Dim strKey As String
        Dim lngTmpPos As Integer
        Dim lngIndex As Integer
        strKey = pstrKey
        ' lngTmpPos comes back as the sorted slot where the new key belongs; a key already present
        ' returns True and leaves its item unchanged.
        lngpos = BinarySearch(strKey, lngTmpPos)
        If lngpos >= 0 Then Return True
        mlngCount = mlngCount + 1
        mlngRecordCount = mlngRecordCount + 1
        mlngUbound = mlngUbound + 1
        If mlngCount > 1 Then
            ReDim Preserve IndexArray(mlngCount - 1)
            If mlngRecordCount >= mlngUbound Then
                ReDim Preserve InternalData(mlngRecordCount - 1)
            End If
            ' Shifts entries from the insertion slot one place right; with keys A, C, D and new
            ' key B, lngTmpPos is 1, so slots 3 and 2 take the entries of slots 2 and 1, opening
            ' slot 1.
            For lngIndex = mlngCount - 1 To lngTmpPos + 1 Step -1
                IndexArray(lngIndex) = IndexArray(lngIndex - 1)

            Next lngIndex
        Else
            ReDim IndexArray(0)
            If mlngRecordCount >= mlngUbound Then
                ReDim InternalData(0)
            End If
            If mlngRecordCount >= mlngUbound Then
                ReDim Preserve InternalData(mlngRecordCount - 1)
            End If
        End If
        ' The new record sits in the last used InternalData slot, and its sorted slot points
        ' there.
        IndexArray(lngTmpPos) = mlngRecordCount - 1

        strKey = pstrKey

        InternalData(mlngRecordCount - 1).sKey = strKey
        InternalData(mlngRecordCount - 1).sItem = pstrItem
        Return False

    End Function

    ''' <summary>
    ''' Returns the sorted slot of an exact StrComp match or -1, leaving plngLastIndex at the
    ''' insertion slot. With A, C, D and key B, slot 1 holds C, so high falls to 0; slot 0 holds A,
    ''' so low rises to 1; the loop ends with -1 and plngLastIndex 1.
    ''' </summary>
    Private Function BinarySearch(ByRef pstrKey As String, Optional ByRef plngLastIndex As Integer = 0) As Integer
        Dim strTab As String
        strTab = pstrKey
        Dim lngIndex As Integer
        Dim lngLow As Integer
        Dim lngHigh As Integer
        BinarySearch = -1
        If mlngCount = 0 Then
            Exit Function
        End If
        lngLow = 0
        lngHigh = mlngCount - 1
        plngLastIndex = lngLow
        Do While lngLow <= lngHigh
            lngIndex = (lngLow + lngHigh) \ 2

            Select Case StrComp(InternalData(IndexArray(lngIndex)).sKey, strTab)
                Case 1
                    lngHigh = lngIndex - 1
                    plngLastIndex = lngIndex
                Case -1
                    lngLow = lngIndex + 1
                    plngLastIndex = lngIndex + 1
                Case 0
                    plngLastIndex = lngIndex
                    BinarySearch = lngIndex
                    Exit Do
            End Select
        Loop

    End Function
    Public Sub Compact()
        Dim lngIndex As Integer
        Dim InternalDataCopy() As typSortObject
        mlngRecordCount = mlngCount
        mlngUbound = mlngCount - 1
        ' The copy is needed because ReDim without Preserve clears InternalData before the loop
        ' reads the old records.
        InternalDataCopy = VB6.CopyArray(InternalData)
        ReDim InternalData(mlngUbound)


        For lngIndex = 0 To mlngUbound

            ' Sorted slot n takes the record IndexArray pointed to, so IndexArray becomes 0, 1, 2
            ' and so on, and orphaned records are dropped.
            InternalData(lngIndex) = InternalDataCopy(IndexArray(lngIndex))
            IndexArray(lngIndex) = lngIndex
        Next
    End Sub

    Public ReadOnly Property count() As Integer
        Get

            count = mlngCount

        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal pvntKey As Object) As String
        Get
            Dim lngIndex As Integer
            Dim vntKey As Object
            vntKey = pvntKey
            lngIndex = Search(vntKey)
            If lngIndex = -1 Then
                Item = vbNullString
                Exit Property
            End If
            If mlngSortOrder = enumOrder.Order_By_Asc Then
                ' In ascending order this +1 and the -1 below cancel, so Item(2) gets slot 1 from
                ' Search and reads IndexArray(1).
                lngIndex = lngIndex + 1

            Else
                lngIndex = mlngCount - (lngIndex + 1)
            End If

            Item = InternalData(IndexArray(lngIndex - 1)).sItem
        End Get
    End Property
    ''' <summary>
    ''' Returns the 1-based sorted position of a key, or 0 when the key is absent.
    ''' </summary>
    Public ReadOnly Property ItemIndex(ByVal pstrKey As String) As Integer
        Get
            Dim lngIndex As Integer
            Dim vntkey As Object
            vntkey = pstrKey
            lngIndex = Search(vntkey)
            pstrKey = vntkey
            If lngIndex = -1 Then
                ItemIndex = 0
                Exit Property
            End If
            If mlngSortOrder = enumOrder.Order_By_Asc Then
                lngIndex = lngIndex + 1
            Else
                lngIndex = mlngCount - lngIndex
            End If
            ItemIndex = lngIndex
        End Get
    End Property
    ''' <summary>
    ''' Takes a 1-based position; Search range-checks it as an Integer, and positions outside 1 to
    ''' count give vbNullString.
    ''' </summary>
    Public ReadOnly Property Key(ByVal plngIndex As Integer) As String
        Get

            Dim lngIndex As Integer
            Dim vntkey As Object
            vntkey = plngIndex
            lngIndex = Search(vntkey)
            plngIndex = vntkey
            If lngIndex = -1 Then
                Key = vbNullString
                Exit Property
            End If
            Key = InternalData(IndexArray(plngIndex - 1)).sKey
        End Get
    End Property
    Private Property OrderBy() As Integer
        Get
            OrderBy = mlngSortOrder
        End Get
        Set(ByVal Value As Integer)

            mlngSortOrder = Value

        End Set
    End Property
    Public Function Edit(ByRef pstrItem As String, ByRef pvntKey As Object) As Boolean

        Dim lngIndex As Integer
        Edit = True
        lngIndex = Search(pvntKey)
        If lngIndex = -1 Then Exit Function
        If mlngSortOrder = enumOrder.Order_By_Asc Then
            lngIndex = lngIndex + 1
        Else
            lngIndex = mlngCount - lngIndex
        End If
        InternalData(IndexArray(lngIndex - 1)).sItem = pstrItem
        Edit = False
    End Function
    Public Function Exist(ByRef pvntKey As Object) As Integer
        Exist = Search(pvntKey) + 1
    End Function
    Public Function ReMove(ByRef pvntKey As Object) As Boolean
        Dim strTab As String
        Dim lngIndex As Integer

        ' This is the same split as Search: a Short or Double has a different TypeName, so it
        ' takes Case Else and is looked up as a string key.
        Select Case TypeName(pvntKey)
            Case "Long", "Integer"
                If pvntKey > mlngCount Or pvntKey < 1 Then

                    lngIndex = -1
                Else
                    lngIndex = pvntKey - 1
                End If
            Case Else
                strTab = pvntKey
                lngIndex = BinarySearch(strTab)
        End Select
        If lngIndex = -1 Then
            ReMove = True
            Exit Function
        End If
        mlngCount = mlngCount - 1
        mlngUbound = mlngUbound - 1
        ' Closes the gap by shifting later slots left; slots 5, 2, 7 minus position 2 become 5, 7,
        ' 7, and the ReDim then trims them to 5, 7.
        For lngIndex = lngIndex To mlngCount - 1
            IndexArray(lngIndex) = IndexArray(lngIndex + 1)
        Next

        If mlngCount > 0 Then
            ReDim Preserve IndexArray(mlngCount - 1)

        Else
            ReMoveAll()
        End If
        ReMove = False
    End Function
    Public Sub ReMoveAll()
        mlngCount = 0
        mlngRecordCount = 0
        mlngUbound = -1
        Erase IndexArray
        Erase InternalData
    End Sub
    Private Function Search(ByRef pvntKey As Object) As Integer
        Dim strKey As String

        ' Integer and Long keys are 1-based positions, returned 0-based after a range check
        ' against mlngCount; anything else is converted to a string and binary searched.
        Select Case TypeName(pvntKey)
            Case "Long", "Integer"
                If pvntKey > mlngCount Or pvntKey < 1 Then
                    Search = -1
                    Exit Function
                Else
                    Search = pvntKey - 1
                    Exit Function
                End If
            Case Else
                strKey = pvntKey
                Search = BinarySearch(strKey)
        End Select

    End Function
    Private Sub Class_Initialize_Renamed()
        mlngCount = 0
        mlngRecordCount = 0
        mlngUbound = -1
        mlngSortOrder = enumOrder.Order_By_Asc
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
End Class
