' Looks up frames by name in the shared cLDF frame list and turns string arrays into comma text.
' Both lookups take the first matching frame, return extra results through ByRef parameters, and
' leave those parameters unchanged when nothing matches.
Imports System.Text
Namespace LorreTec
Partial Public Class CodeGeneration

    Private Shared Function GetCFGSignalList(ByVal cfgFrm As String, ByRef sigOffset As List(Of Integer)) As List(Of String)
        Dim ThisFrame As Frame
        Dim sigList As List(Of String) = Nothing

        For j As Integer = 0 To cLDF.Frames.Count - 1
            ThisFrame = cLDF.Frames(j)

            ' Both the name and the type "UNCD" must match. With no match the result is Nothing
            ' and sigOffset keeps the caller's value.
            If ThisFrame.Name.Equals(cfgFrm) AndAlso _
                ThisFrame.Type.Equals("UNCD") _
                Then
                sigList = ThisFrame.Signals
                sigOffset = ThisFrame.SigOff
                Exit For
            End If
        Next
        Return sigList
    End Function
    Private Shared Function ConvertStringArrayToString(ByVal array() As String) As String
        'Concatenate all the elements into a StringBuilder. 
        Dim builder As New StringBuilder()
        Dim value As String
        For Each value In array
            builder.Append(value)
            ' A comma follows every element, including the last: {"a","b"} gives "a,b,", and an
            ' empty array gives "".
            builder.Append(","c)
        Next
        Return builder.ToString()
    End Function
    Private Shared Function GetFrameLength(ByVal cfgFrm As String, ByRef cFrameType As String) As Integer
        Dim fLen As Integer = 0
        For j As Integer = 0 To cLDF.Frames.Count - 1
            ' Matches on name only, whatever the type. If no frame matches, the function returns
            ' 0.
            If cLDF.Frames(j).Name.Equals(cfgFrm) Then
                fLen = cLDF.Frames(j).Size
                cFrameType = cLDF.Frames(j).Type
                Exit For
            End If
        Next
        Return fLen
    End Function
End Class
End Namespace
