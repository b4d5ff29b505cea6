Imports System.Text
Imports System.IO
Imports System.Runtime.Serialization     'https://msdn.microsoft.com/de-de/library/system.runtime.serialization.iserializable%28v=vs.110%29.aspx

Namespace LorreTec

''' <summary>
''' One named variable, with its default value and the current value that Vars.Item reads and
''' writes.
''' </summary>
<Serializable()>                                    'In order to serialize your class, simply decorate it with the SerializableAttribute 
Public Class mvarArrType
    Implements ISerializable                        'In order to prepare your class for serialization, implement the ISerializable interface in your class’s declaration. 

    Private m_name As String = String.Empty
    Private m_defaultValue As Object = New Object()
    Private varValue As Object = New Object()

    Property Name() As String
        Get
            Return m_name
        End Get
        Set(ByVal value As String)
            m_name = value
        End Set
    End Property

    Property DefaultValue() As Object
        Get
            Return m_defaultValue
        End Get
        Set(ByVal value As Object)
            m_defaultValue = value
        End Set
    End Property

    Property Value() As Object
        Get
            Return varValue
        End Get
        Set(ByVal value As Object)
            varValue = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal vName As String)
        m_name = vName
        ' Entries from this constructor start with the string "0", whereas loaded entries without
        ' a value hold Nothing.
        m_defaultValue = "0"
        varValue = "0"
    End Sub

    Public Sub Clear()
        m_name = String.Empty
        m_defaultValue = Nothing
        varValue = Nothing
    End Sub

    Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, _
    ByVal context As System.Runtime.Serialization.StreamingContext) Implements ISerializable.GetObjectData
        info.AddValue("Name", Name)                 'Step two: Supply a GetObjectData method 
        info.AddValue("DefaultValue", m_defaultValue)
        info.AddValue("Value", varValue)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal ctxt As System.Runtime.Serialization.StreamingContext)
        Name = info.GetString("Name")               'Step three: Supply a special constructor for your class 
        DefaultValue = info.GetValue("DefaultValue", GetType(Object))
        Value = info.GetValue("Value", GetType(Object))
    End Sub

End Class

<Serializable()>
Public Class Vars            ' represents a collection of variables
    Implements ISerializable                        'In order to prepare your class for serialization, implement the ISerializable interface in your class’s declaration. 

    Public mVarArr As New List(Of mvarArrType)
    Public lCount As Integer = 0
    Public lIndex As Integer = 0


    Public Sub New()
        mVarArr = New List(Of mvarArrType)()
    End Sub

    Public Sub GetObjectData(ByVal info As System.Runtime.Serialization.SerializationInfo, _
    ByVal context As System.Runtime.Serialization.StreamingContext) Implements ISerializable.GetObjectData
        ' These keys must match those in the deserialization constructor. curVarName is not
        ' stored, since every lookup sets it.
        info.AddValue("mVarArr", mVarArr)
        info.AddValue("lCount", lCount)
        info.AddValue("lIndex", lIndex)
    End Sub

    Public Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal ctxt As System.Runtime.Serialization.StreamingContext)
        mVarArr = CType(info.GetValue("mVarArr", GetType(List(Of mvarArrType))), List(Of mvarArrType))
        lCount = info.GetInt32("lCount")
        lIndex = info.GetInt32("lIndex")
    End Sub


    ''' <summary>
    ''' Carries the lowercased key into FindVarIndex, because the Predicate receives only the
    ''' element. It is overwritten on every lookup.
    ''' </summary>
    Private curVarName As String ' security string to find out how many elems fulfill xxxx Predicate<T>  --> https://msdn.microsoft.com/de-de/library/bfcke1bz(v=vs.110).aspx

    Public ReadOnly Property Count() As Integer                 ' anzahl der Variablenelemente
        Get
            Count = lCount
        End Get
    End Property

    Public WriteOnly Property Index() As Integer
        Set(ByVal i As Integer)
            lIndex = i
        End Set
    End Property

    Public ReadOnly Property Name() As String                   ' gibt den Namen der aktuellen Variablen zurück, die durch lIndex bestimmt wird.
        Get
            ' Throws ArgumentOutOfRangeException unless Index lies within 0 to Count - 1, and
            ' Index itself is not checked.
            Name = mVarArr.Item(lIndex).Name
        End Get
    End Property

    Default Public Property Item(ByVal vName As String) As Object
        Get
            Dim pos As Integer = 0

            curVarName = vName.ToLower()
            ' FindIndex returns the first match from index 0, so with duplicate names only the
            ' first entry is ever read.
            pos = mVarArr.FindIndex(pos, New Predicate(Of mvarArrType)(AddressOf FindVarIndex))

            If pos = -1 Then
                ' An unknown name yields the Integer 0, not Nothing.
                Return 0 ' Variable nicht gefunden
            Else
                Return mVarArr(pos).Value ' Variable found
            End If

        End Get
        Set(ByVal value As Object)

            Dim pos As Integer = 0

            curVarName = vName.ToLower()
            pos = mVarArr.FindIndex(pos, New Predicate(Of mvarArrType)(AddressOf FindVarIndex))

            ' An unknown name is ignored, so the setter never adds a variable.
            If pos = -1 Then
                ' Variable nicht gefunden
            Else
                ' Variable found
                mVarArr(pos).Value = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' matching function
    ''' </summary>
    ''' <param name="mvat"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FindVarIndex(ByVal mvat As mvarArrType) As Boolean
        Dim bReturn As Boolean = False

        ' This is an ordinal, case-sensitive match against the lowercased key. Only names stored
        ' in lower case are found: LoadDescription lowercases them, but New(vName) stores the name
        ' as passed.
        If mvat.Name.Equals(curVarName, StringComparison.Ordinal) Then
            ' Namen verglichen
            bReturn = True
        End If

        Return bReturn
    End Function

    Public ReadOnly Property DefaultValue As Object
        Get
            Return mVarArr.Item(lIndex).DefaultValue
        End Get
    End Property


    ''' <summary>
    ''' die Funktion LoadDescription ladt eine Variablenbeschriebung aus einer Zeichenfolge.
    ''' Es wird überprüft, ob es sich um Variablen-Deklarationen handelt. Var "names$", var "size" etc.
    ''' Wenn die case stdDefaultValue vorhanden ist, wird dessen Wert extrahiert. 
    ''' </summary>
    ''' <param name="szVariablesdescription"> Variablenbeschreibung übergeben i.d.R. vom Dateiinhalt</param>
    ''' <returns>true oder False</returns>
    ''' <remarks></remarks>
    Public Function LoadDescription(ByVal szVariablesdescription As String) As Boolean
        Try
            Dim szLine As String = ""
            ' Zerlegen des Eingangsstrings am Zeilenende
            Dim a_szLines As String() = SplitFileByLine(szVariablesdescription)

            For i As Integer = 0 To a_szLines.Length - 1

                szLine = a_szLines(i).Trim()
                If szLine.Length > 0 Then
                    ' Only these three spellings match, so "vAr" is skipped, while a word such as
                    ' "variant" also matches.
                    If szLine.StartsWith("Var") OrElse szLine.StartsWith("VAR") OrElse szLine.StartsWith("var") Then

                        Dim arrType = New mvarArrType()                         'Deklarationzeilen identifizieren und verarbeiten
                        ' Tokens are split on spaces only, so tab-separated tokens stay joined.
                        ' Tokens after the third are ignored.
                        Dim a_szTokens As String() = szLine.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        ' Resets DefaultValue and Value to Nothing, which they keep when no third
                        ' token follows.
                        arrType.Clear()
                        ' A line holding only the keyword has no second token, and the resulting
                        ' exception is rethrown as IOException. Example: "var speed 10" gives name
                        ' "speed", with default and value both "10".
                        arrType.Name = a_szTokens(1).ToLower()

                        If a_szTokens.Length > 2 Then
                            arrType.DefaultValue = a_szTokens(2)
                            arrType.Value = a_szTokens(2)
                        End If

                        mVarArr.Add(arrType)
                        ' Count returns lCount, not mVarArr.Count, so both must grow together.
                        ' Repeated loads append to the list.
                        lCount += 1                                             ' anzahl erhöhen
                    End If
                End If

            Next
            Return True

        Catch ex As Exception
            ' Every failure, including one from reading the file, surfaces as IOException with the
            ' cause in InnerException.
            Throw New IOException("IO ERROR Testvar.var", ex)
        Finally
        End Try
    End Function

    Private Function SplitFileByLine(ByVal FileName As String) As String()
        Dim sr As StreamReader = Nothing    'To read from and write to files, we need to use a StreamReader and a StreamWriter, respectively
        Try
            ' The argument is opened as a file path, so LoadDescription must be given a path.
            sr = New StreamReader(FileName)

            Dim sbBuffer As New StringBuilder()
            Dim arrszBuffer As Char() = New Char(32767) {}   ' 32 kB

            Dim charsRead As Integer = sr.ReadBlock(arrszBuffer, 0, arrszBuffer.Length)
            While charsRead > 0
                sbBuffer.Append(arrszBuffer, 0, charsRead)
                arrszBuffer = New Char(32767) {}
                charsRead = sr.ReadBlock(arrszBuffer, 0, arrszBuffer.Length)
            End While

            ' Only CRLF and LF end lines. A lone CR stays in place and is removed by Trim in
            ' LoadDescription. A trailing newline yields an empty last element, which is skipped
            ' there.
            sbBuffer = sbBuffer.Replace(vbCrLf, vbLf)
            Return sbBuffer.ToString().Split(New Char() {vbLf})

        Catch ex As Exception
            Throw New IOException("Unable to read " & FileName, ex)
        Finally
            If sr IsNot Nothing Then   'Finally die Datei schließen
                sr.Close()
            End If
        End Try
    End Function

End Class

End Namespace
