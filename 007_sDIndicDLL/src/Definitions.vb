''' <summary>
''' Declares the enums, parameter structures and classes that hold an indicator's drawing settings
''' and a buy/sell condition's expressions and counters, plus a plain field holder in btObj.
''' indicObj and bsObj each have a copyTo that writes their fields into a caller-supplied object of
''' the same class. copyTo builds new ArrayLists and arrays for the nested collections instead of
''' passing the source's list references to the target. Any exception during a copy is caught and
''' passed to indicCal.indicCal.sendLogStrToServer instead of being raised. nObjPara entries keep
''' their lObjPara entries in an ArrayList, and condKPara keeps a two-element colour array, which
''' the private helpers rebuild one field at a time.
''' </summary>
Public Enum frequency
    very_often = 0
    often = 1
    normal = 2
    few = 3
    very_few = 4
End Enum
Public Enum equStatus
    start = 0
    inLogiOp = 1
    inArithOp = 2
    inNewObj = 3
    inFunc = 4
    inIndic = 5
    isDoubleValue = 6
    isLogicValue = 7
    isArrayValue = 8
    ''' <summary>
    ''' These members share one line through colons but still take the explicit values 9 to 12;
    ''' isEnd stands apart at 999.
    ''' </summary>
    inKsrc = 9 : eqs_lastE_shouldbe_single = 10 : eqs_lastE_shouldbe_bool = 11 : eqs_lastE_should_be_like_single_or_Object_of_array_or_indi_or_bool_or_oo = 12
    isEnd = 999
End Enum

Public Structure nObjPara
    Public nObjID As Integer
    Public nlineColor As Color
    Public nlineStyle As String
    Public nlineWidth As Integer
    Public nlineHide As Boolean
    Public nlineShowValue As String
    Public lObjParas As ArrayList
End Structure
Public Structure lObjPara
    Public lObjID As Integer
    Public llineColor As Color
    Public llineStyle As String
    Public llineWidth As Integer
    Public lsymbol As String
End Structure
Public Structure condKPara
    Public condKID As Integer
    Public condKColor() As Color
    Public condKStyle As Integer
    Public condKLine As Integer
    Public condKRatio As Single
    Public condKSbl As String
End Structure
''' <summary>
''' Holds one indicator's settings; its nObjParas and condKParas ArrayLists store boxed nObjPara and
''' condKPara structures, so reading an item gives a copy.
''' </summary>
Public Class indicObj : Implements IDisposable
    Public ID As Integer = -1
    Public name As String
    Public usedFreq As frequency = frequency.normal
    Public backColor As Color = Color.White
    Public foreColor As Color = Color.Black
    Public description As String
    Public isDeleted As Boolean
    Public nObjParas As New ArrayList
    Public condKParas As New ArrayList
    Public showKbyV As Boolean
    Public sKbVnum As Integer
    Public showInK As Boolean
    Public showInI As Boolean
    Public hideOriK As Boolean
    ''' <summary>
    ''' Upper bound 1 gives two Booleans. Every obs array has two entries, and copyTo writes indexes
    ''' 0 and 1 into the target's existing arrays, so each must keep at least two elements.
    ''' </summary>
    Public obsEnabled(1) As Boolean
    Public obsNum() As Integer = New Integer() {80, 20}
    Public obsColor() As System.Drawing.Color = New System.Drawing.Color() {Color.DarkGreen, Color.Red}
    Public obsStyle() As String = New String() {"0", "0"}
    Public obsWidth() As Integer = New Integer() {1, 1}
    Public obssymbol() As String = New String() {"", ""}
    ''' <summary>
    ''' Empties the lists and description but leaves the object usable; the lists are cleared, not
    ''' set to Nothing.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        nObjParas.Clear()
        condKParas.Clear()
        description = ""
        GC.SuppressFinalize(Me)
    End Sub
    ''' <summary>
    ''' tobj is ByRef, so the assignments land directly in the caller's array element; lObjParas is
    ''' not copied here because copyTo rebuilds it separately.
    ''' </summary>
    Private Sub nOP_Copy(ByRef fobj As nObjPara, ByRef tobj As nObjPara)
        tobj.nlineColor = fobj.nlineColor
        tobj.nlineHide = fobj.nlineHide
        tobj.nlineShowValue = fobj.nlineShowValue
        tobj.nlineStyle = fobj.nlineStyle
        tobj.nlineWidth = fobj.nlineWidth
        tobj.nObjID = fobj.nObjID
    End Sub
    Private Sub lOP_Copy(ByRef fobj As lObjPara, ByRef tobj As lObjPara)
        tobj.llineColor = fobj.llineColor
        tobj.llineStyle = fobj.llineStyle
        tobj.llineWidth = fobj.llineWidth
        tobj.lObjID = fobj.lObjID
        tobj.lsymbol = fobj.lsymbol
    End Sub
    Private Sub ckp_Copy(ByRef fobj As condKPara, ByRef tobj As condKPara)
        ' ReDim gives the target its own two-element array so it never shares the source's; a
        ' source array with fewer than two colours throws, and copyTo's handler logs it.
        ReDim tobj.condKColor(1)
        tobj.condKColor(0) = fobj.condKColor(0)
        tobj.condKColor(1) = fobj.condKColor(1)
        tobj.condKID = fobj.condKID
        tobj.condKLine = fobj.condKLine
        tobj.condKRatio = fobj.condKRatio
        tobj.condKSbl = fobj.condKSbl
        tobj.condKStyle = fobj.condKStyle
    End Sub
    '''''copy to other indicObj
    Public Sub copyTo(ByRef tobj As indicObj)
        Try
            With tobj
                .ID = Me.ID
                .usedFreq = Me.usedFreq
                .backColor = Me.backColor
                .foreColor = Me.foreColor
                .description = Me.description
                Dim i As Integer, j As Integer
                If Me.nObjParas.Count > 0 Then
                    ' A fresh structure array is filled and then wrapped in a new ArrayList, so
                    ' the target gets its own list.
                    Dim ts(Me.nObjParas.Count - 1) As nObjPara
                    Dim t As nObjPara
                    Dim lts() As lObjPara
                    For i = 0 To Me.nObjParas.Count - 1
                        t = Me.nObjParas.Item(i)
                        nOP_Copy(t, ts(i))
                        If t.lObjParas IsNot Nothing AndAlso t.lObjParas.Count > 0 Then
                            ' lts is reallocated for every nObjPara, so each copied entry gets a
                            ' separate lObjPara array.
                            ReDim lts(t.lObjParas.Count - 1)
                            Dim tl As lObjPara
                            For j = 0 To UBound(lts)
                                tl = t.lObjParas.Item(j)
                                lOP_Copy(tl, lts(j))
                                t.lObjParas.Item(j) = tl
                            Next j
                            ' When the source's lObjParas is Nothing or empty, this is skipped and
                            ' ts(i).lObjParas stays Nothing.
                            ts(i).lObjParas = New ArrayList(lts)
                        End If
                    Next i
                    ' Runs only when the source has entries; with 0 source entries, a target
                    ' holding 3 keeps its 3.
                    .nObjParas = New ArrayList(ts)
                End If
                ' Same rule as nObjParas: an empty or Nothing source list leaves the target's
                ' condKParas untouched.
                If Me.condKParas IsNot Nothing AndAlso Me.condKParas.Count > 0 Then
                    Dim ts(Me.condKParas.Count - 1) As condKPara
                    Dim t As condKPara
                    For i = 0 To UBound(ts)
                        t = Me.condKParas.Item(i)
                        ckp_Copy(t, ts(i))
                        Me.condKParas.Item(i) = t
                    Next i
                    .condKParas = New ArrayList(ts)
                End If
                .showKbyV = Me.showKbyV
                .sKbVnum = Me.sKbVnum
                .showInI = Me.showInI
                .showInK = Me.showInK
                .hideOriK = Me.hideOriK
                ' Fixed bounds 0 to 1 match the two-element obs arrays.
                For i = 0 To 1
                    .obsEnabled(i) = Me.obsEnabled(i)
                    .obsColor(i) = Me.obsColor(i)
                    .obsNum(i) = Me.obsNum(i)
                    .obsStyle(i) = Me.obsStyle(i)
                    .obssymbol(i) = Me.obssymbol(i)
                    .obsWidth(i) = Me.obsWidth(i)
                Next i
            End With
        Catch ex As Exception
            ' A failure stops the copy partway; fields already written stay in the target, and the
            ' caller receives no exception.
            indicCal.indicCal.sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
End Class
''' <summary>
''' Holds a buy/sell condition pair: each array has two slots, 0 and 1, and copyTo walks both.
''' </summary>
Public Class bsObj : Implements IDisposable
    Public isDeleted As Boolean
    Public ID As Integer = -1
    Public name As String
    ''' <summary>
    ''' Integer field set from the enum, so it starts at 2.
    ''' </summary>
    Public usedFreq As Integer = frequency.normal
    Public foreColor As Color = Color.Black
    Public backColor As Color = Color.White
    Public description As String = ""
    Public bsCondExp() As String = {"", ""}
    ''' <summary>
    ''' Jagged array: two slots, each Nothing until an array of resolvant_C is assigned.
    ''' </summary>
    Public bsCondRslvt(1)() As resolvant_C
    Public bsCtrNum(1) As Integer
    Public bsRevere(1) As Boolean
    '''''bs additional condition
    Public bsAddCond1(1) As Boolean
    Public bsAddCond2(1) As Boolean
    Public bsAddC1Num(1) As Integer
    Public bsAddC2Num(1) As Integer
    Public bsAddCtrNum(1) As Integer
    Public bsAddTimes(1) As Integer
    Public bsEvenCond1(1) As Boolean
    Public bsEvenCond2(1) As Boolean
    Public bsEvenCond3(1) As Boolean
    Public bsEvenC1Num(1) As Integer
    Public bsEvenC2Num(1) As Integer
    Public bsEvenC3Num(1) As Integer
    ''' <summary>
    ''' Releases nothing; the body is empty.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
    '''''copy to other bsObj
    Public Sub copyTo(ByRef tObj As bsObj)
        Try
            With tObj
                .ID = Me.ID
                .usedFreq = Me.usedFreq
                .backColor = Me.backColor
                .foreColor = Me.foreColor
                .description = Me.description
                Dim i As Integer
                For i = 0 To 1
                    ' Writes into the target's existing array, which must have two slots.
                    .bsCondExp(i) = Me.bsCondExp(i)
                    '''''bs condFml
                    If Me.bsCondRslvt(i) IsNot Nothing AndAlso Me.bsCondRslvt(i).Length > 0 Then
                        ReDim .bsCondRslvt(i)(UBound(Me.bsCondRslvt(i)))
                        Dim j As Integer
                        For j = 0 To UBound(Me.bsCondRslvt(i))
                            ' The target gets new resolvant_C instances instead of the source's
                            ' references, and resolvant_C.CopyTo fills them.
                            .bsCondRslvt(i)(j) = New resolvant_C()
                            Me.bsCondRslvt(i)(j).CopyTo(.bsCondRslvt(i)(j))
                        Next j
                    End If
                    .bsCtrNum(i) = Me.bsCtrNum(i)
                    .bsRevere(i) = Me.bsRevere(i)
                    '''''bs addCond1
                    .bsAddCond1(i) = Me.bsAddCond1(i)
                    .bsAddCond2(i) = Me.bsAddCond2(i)
                    .bsAddC1Num(i) = Me.bsAddC1Num(i)
                    .bsAddC2Num(i) = Me.bsAddC2Num(i)
                    .bsAddCtrNum(i) = Me.bsAddCtrNum(i)
                    .bsAddTimes(i) = Me.bsAddTimes(i)
                    .bsEvenCond1(i) = Me.bsEvenCond1(i)
                    .bsEvenCond2(i) = Me.bsEvenCond2(i)
                    .bsEvenCond3(i) = Me.bsEvenCond3(i)
                    .bsEvenC1Num(i) = Me.bsEvenC1Num(i)
                    .bsEvenC2Num(i) = Me.bsEvenC2Num(i)
                    .bsEvenC3Num(i) = Me.bsEvenC3Num(i)

                Next i
            End With
        Catch ex As Exception
            ' As in indicObj.copyTo, errors are logged and swallowed, leaving a partly copied
            ' target.
            indicCal.indicCal.sendLogStrToServer(ex.ToString, False, False)
        End Try
    End Sub
End Class
''' <summary>
''' Plain field holder with no methods; every field starts at its type default.
''' </summary>
Public Class btObj
    Public productNum As Integer
    Public timeBased As Integer
    Public mode As Integer
    Public allData2 As Boolean
    Public date1 As Date
    Public date2 As Date
    Public trendType As Integer
    Public mmdifftxt As String
    Public periodTxt As String
End Class
