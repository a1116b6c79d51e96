' Stand-in for the ADODB library (ADO over Jet), which is not to be had here: no COM, no Jet.
' Only the members the two programs call, handing the work on to SQLite through Mono.Data.Sqlite.
' The .mdb and .nar files it opens are SQLite files.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace ADODB

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
        adOpenForwardOnly = 0
        adOpenKeyset = 1
        adOpenDynamic = 2
        adOpenStatic = 3
    End Enum

    Public Enum LockTypeEnum
        adLockUnspecified = -1
        adLockReadOnly = 1
        adLockPessimistic = 2
        adLockOptimistic = 3
        adLockBatchOptimistic = 4
    End Enum

    Public Enum DataTypeEnum
        adInteger = 3
        adVarWChar = 202
    End Enum

    Public Enum ParameterDirectionEnum
        adParamInput = 1
    End Enum

    Public Enum ObjectStateEnum
        adStateClosed = 0
        adStateOpen = 1
    End Enum

    Public Class Connection
        Public Property ConnectionString As String = ""
        Public Property CommandTimeout As Integer = 30
        Friend Db As SqliteConnection

        Public Sub Open()
            If Db IsNot Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            Dim m As Match = Regex.Match(ConnectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase)
            If Not m.Success Then Throw New ArgumentException("No Data Source in the connection string.")
            Dim path As String = m.Groups(1).Value.Replace("\", "/")
            Dim con As New SqliteConnection("Data Source=" & path & ";FailIfMissing=True")
            con.Open()
            Db = con
        End Sub

        Public Sub Close()
            If Db Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            Db.Close()
            Db = Nothing
        End Sub

        Public ReadOnly Property State As Integer
            Get
                Return If(Db Is Nothing, ObjectStateEnum.adStateClosed, ObjectStateEnum.adStateOpen)
            End Get
        End Property
    End Class

    Public Class Parameter
        Public Property Value As Object
    End Class

    Public Class Parameters
        Friend ReadOnly Items As New List(Of Parameter)
        Public Sub Append(ByVal p As Parameter)
            Items.Add(p)
        End Sub
    End Class

    Public Class Command
        Public Property ActiveConnection As Connection
        Public Property CommandText As String = ""
        Public ReadOnly Property Parameters As New Parameters

        ''' <summary>
        ''' Only Value is kept, and parameters bind by their order; the name, type, direction and
        ''' size are dropped, unlike ADO, where the parameter carries them.
        ''' </summary>
        Public Function CreateParameter(ByVal Name As String, ByVal Type As DataTypeEnum, ByVal Direction As ParameterDirectionEnum, ByVal Size As Integer, ByVal Value As Object) As Parameter
            Return New Parameter With {.Value = Value}
        End Function
    End Class

    Public Class Field
        Private ReadOnly rs As Recordset
        Private ReadOnly index As Integer
        Friend Sub New(ByVal owner As Recordset, ByVal i As Integer)
            rs = owner
            index = i
        End Sub
        Public Property Value As Object
            Get
                Return rs.CurrentRow()(index)
            End Get
            Set(ByVal v As Object)
                rs.SetValue(index, v)
            End Set
        End Property
    End Class

    Public Class Fields
        Private ReadOnly rs As Recordset
        Friend Sub New(ByVal owner As Recordset)
            rs = owner
        End Sub
        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Dim i As Integer = rs.Names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal: " & name)
                Return New Field(rs, i)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return rs.Names.Count
            End Get
        End Property
    End Class

    Public Class Recordset
        Friend Names As New List(Of String)
        Private rows As New List(Of Object())
        Private rowIds As New List(Of Long)
        Private changed As New HashSet(Of Integer)
        Private pos As Integer
        Private table As String
        Private con As Connection
        Private isOpen As Boolean

        ''' <summary>
        ''' CursorType, LockType and Options are ignored here, so every recordset can be read to its
        ''' end and updated, unlike ADO, which keeps to the cursor and lock asked for and refuses
        ''' Update under adLockReadOnly.
        ''' </summary>
        Public Sub Open(ByVal Source As Object, Optional ByVal ActiveConnection As Object = Nothing, Optional ByVal CursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional ByVal LockType As LockTypeEnum = LockTypeEnum.adLockUnspecified, Optional ByVal Options As Integer = -1)
            If isOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            Dim sql As String
            Dim values As New List(Of Object)
            If TypeOf Source Is Command Then
                Dim cmd As Command = DirectCast(Source, Command)
                sql = cmd.CommandText
                con = cmd.ActiveConnection
                For Each p As Parameter In cmd.Parameters.Items
                    values.Add(p.Value)
                Next
            Else
                sql = CStr(Source)
                con = DirectCast(ActiveConnection, Connection)
            End If
            If con Is Nothing OrElse con.Db Is Nothing Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            ' Jet date literals #yyyy/MM/dd# become the text that dates are stored as.
            sql = Regex.Replace(sql, "#(\d{4})/(\d{1,2})/(\d{1,2})#", Function(d) "'" & New Date(CInt(d.Groups(1).Value), CInt(d.Groups(2).Value), CInt(d.Groups(3).Value)).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture) & "'")
            table = Regex.Match(sql, "\bFROM\s+(\w+)", RegexOptions.IgnoreCase).Groups(1).Value
            ' The hidden first column keeps each row's rowid for Update.
            sql = Regex.Replace(sql, "^\s*SELECT\s+\*", "SELECT rowid, *", RegexOptions.IgnoreCase)
            Names.Clear()
            rows.Clear()
            rowIds.Clear()
            Using q As New SqliteCommand(sql, con.Db)
                For Each v As Object In values
                    q.Parameters.Add(New SqliteParameter With {.Value = ToDb(v)})
                Next
                Using r As SqliteDataReader = q.ExecuteReader()
                    For i As Integer = 1 To r.FieldCount - 1
                        Names.Add(r.GetName(i))
                    Next
                    While r.Read()
                        Dim row(r.FieldCount - 2) As Object
                        For i As Integer = 1 To r.FieldCount - 1
                            row(i - 1) = r.GetValue(i)
                        Next
                        rowIds.Add(Convert.ToInt64(r.GetValue(0)))
                        rows.Add(row)
                    End While
                End Using
            End Using
            pos = 0
            changed.Clear()
            isOpen = True
        End Sub

        Public Sub Close()
            If Not isOpen Then Throw New InvalidOperationException("Operation is not allowed when the object is closed.")
            isOpen = False
            rows.Clear()
            rowIds.Clear()
        End Sub

        Public ReadOnly Property State As Integer
            Get
                Return If(isOpen, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
            End Get
        End Property

        ''' <summary>
        ''' Always the number of rows read, unlike ADO, where a forward-only cursor gives -1.
        ''' </summary>
        Public ReadOnly Property RecordCount As Integer
            Get
                Return rows.Count
            End Get
        End Property

        Public ReadOnly Property EOF As Boolean
            Get
                Return pos >= rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Edits to the current row are not written when the cursor moves on, unlike ADO, which
        ''' calls Update itself when the cursor leaves an edited or added row.
        ''' </summary>
        Public Sub MoveNext()
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            pos += 1
        End Sub

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                Return Fields(name)
            End Get
        End Property

        Friend Function CurrentRow() As Object()
            If EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
            Return rows(pos)
        End Function

        Friend Sub SetValue(ByVal i As Integer, ByVal v As Object)
            CurrentRow()(i) = v
            changed.Add(i)
        End Sub

        Public Sub AddNew()
            Dim row(Names.Count - 1) As Object
            For i As Integer = 0 To row.Length - 1
                row(i) = DBNull.Value
            Next
            rows.Add(row)
            rowIds.Add(-1)
            pos = rows.Count - 1
            changed.Clear()
        End Sub

        Public Sub Update()
            Dim row As Object() = CurrentRow()
            Dim cols As New List(Of Integer)(changed)
            Using q As New SqliteCommand("", con.Db)
                For Each i As Integer In cols
                    q.Parameters.Add(New SqliteParameter With {.Value = ToDb(row(i))})
                Next
                If rowIds(pos) < 0 Then
                    q.CommandText = "INSERT INTO " & table & " (" & String.Join(", ", cols.ConvertAll(Function(i) Names(i))) & ") VALUES (" & String.Join(", ", cols.ConvertAll(Function(i) "?")) & ")"
                    q.ExecuteNonQuery()
                    q.CommandText = "SELECT last_insert_rowid()"
                    q.Parameters.Clear()
                    rowIds(pos) = Convert.ToInt64(q.ExecuteScalar())
                ElseIf cols.Count > 0 Then
                    q.CommandText = "UPDATE " & table & " SET " & String.Join(", ", cols.ConvertAll(Function(i) Names(i) & " = ?")) & " WHERE rowid = ?"
                    q.Parameters.Add(New SqliteParameter With {.Value = rowIds(pos)})
                    q.ExecuteNonQuery()
                End If
            End Using
            changed.Clear()
        End Sub

        Private Shared Function ToDb(ByVal v As Object) As Object
            If TypeOf v Is Date Then Return DirectCast(v, Date).ToString("yyyy-MM-dd HH:mm:ss", Globalization.CultureInfo.InvariantCulture)
            If v Is Nothing Then Return DBNull.Value
            Return v
        End Function
    End Class

End Namespace
