' Splits a semicolon-separated list of name=value pairs into a private dictionary and rebuilds the
' text from that dictionary. Setting ConnectionString clears the dictionary and refills it through
' Add. Reading ConnectionString rebuilds the text from whatever Add, Remove and Item have left in
' the dictionary. Most members catch and discard exceptions, so a failure shows up only as a
' missing entry, a False or Nothing result, or shorter output.
Imports System.Data.Common
Imports System.ComponentModel
Imports System.Text

Namespace Connectors.Olap
    Public Class OlapConnectionStringBuilder

        ''' <summary>
        ''' Uses the default comparer, so keys are case-sensitive and "Catalog" and "catalog" are
        ''' stored as separate entries.
        ''' </summary>
        Private mvarDictionary As New System.Collections.Generic.Dictionary(Of String, Object)
        Public Sub New()
        End Sub

        Public Property ConnectionString As String
            Get
                Return BuildConnectionString()
            End Get
            Set(ByVal MyValue As String)
                ' Replaces all entries rather than merging, because parsing starts by clearing the
                ' dictionary.
                InitailiseDictionary(MyValue)
            End Set
        End Property

        Private ReadOnly Property Dictionary As System.Collections.Generic.Dictionary(Of String, Object)
            Get
                If mvarDictionary Is Nothing Then mvarDictionary = New System.Collections.Generic.Dictionary(Of String, Object)
                Return mvarDictionary
            End Get
        End Property
        Public Sub Add(ByVal MyKey As String, ByVal MyValue As Object)
            ' An empty key or a Nothing value is ignored without error, so Add cannot store
            ' Nothing; use Remove to drop an entry.
            If String.IsNullOrEmpty(MyKey) Then Exit Sub
            If MyValue Is Nothing Then Exit Sub

            Try
                If Dictionary.Count > 0 Then
                    ' An existing key is overwritten, so when a string repeats a name the last
                    ' value wins: "A=1;A=2" leaves A mapped to "2".
                    If Dictionary.ContainsKey(MyKey) Then
                        Dictionary(MyKey) = MyValue
                    Else
                        Dictionary.Add(MyKey, MyValue)
                    End If
                Else
                    Dictionary.Add(MyKey, MyValue)
                End If
            Catch ex As Exception
            End Try
        End Sub

        Public Sub Clear()
            mvarDictionary.Clear()
        End Sub

        Public Overridable Function ContainsKey(ByVal MyKey As String) As Boolean
            If String.IsNullOrEmpty(MyKey) Then Return False

            Try
                If Dictionary.Count > 0 Then
                    Return Dictionary.ContainsKey(MyKey)
                End If
            Catch ex As Exception
            End Try
            Return False
        End Function

        Public Overridable Function Remove(ByVal MyKey As String) As Boolean
            ' Returns True whether or not the key was present, including for an empty key, so the
            ' result cannot tell whether anything was removed.
            If String.IsNullOrEmpty(MyKey) Then Return True

            Try
                Dim MyKeyExists As Boolean
                If Dictionary.Count > 0 Then
                    MyKeyExists = Dictionary.ContainsKey(MyKey)
                    If MyKeyExists = True Then
                        Dictionary.Remove(MyKey)
                    End If
                End If
            Catch ex As Exception
            End Try
            Return True
        End Function

        Public Overridable ReadOnly Property Count() As Integer
            Get
                Return Me.Dictionary.Count
            End Get
        End Property

        Default Public Overridable Property Item(ByVal MyKey As String) As Object
            Get
                ' Returns Nothing for a missing key rather than throwing, so callers cannot tell
                ' an absent key from a stored Nothing.
                Try
                    If Me.Dictionary.Count > 0 Then
                        If Me.Dictionary.ContainsKey(MyKey) Then
                            Return Me.Dictionary(MyKey)
                        Else
                            Return Nothing
                        End If
                    End If
                Catch ex As Exception
                End Try
                Return Nothing
            End Get
            Set(ByVal value As Object)
                Try
                    Dim MyKeyExists As Boolean
                    If Me.Dictionary.Count > 0 Then
                        MyKeyExists = Me.Dictionary.ContainsKey(MyKey)
                    Else
                        MyKeyExists = False
                    End If
                    ' The setter only changes keys that already exist; assigning a new key is
                    ' ignored, so new entries must go through Add.
                    If MyKeyExists = True Then
                        Me.Dictionary(MyKey) = value
                    End If
                Catch ex As Exception
                End Try
            End Set
        End Property

        Private Sub InitailiseDictionary(ByVal MyConnectionString As String)
            Try
                Dictionary.Clear()
                Dim myRecord As String
                Dim j As Integer
                Dim myName As String
                Dim myValue As String
                Dim myFlatFileArray() As String

                If String.IsNullOrEmpty(MyConnectionString) Then Exit Sub

                myFlatFileArray = MyConnectionString.Split(";"c)
                If myFlatFileArray Is Nothing Then Exit Sub
                If myFlatFileArray.Length <= 0 Then Exit Sub
                For Each myRecord In myFlatFileArray
                    If Not String.IsNullOrEmpty(myRecord) Then
                        ' Only the first "=" splits a record, so the value keeps any later "=".
                        ' Records with no "=" or starting with "=" are skipped. For example, "
                        ' Provider = MSOLAP ;Catalog=Sales;;x" gives Provider→"MSOLAP" and
                        ' Catalog→"Sales" once trimmed.
                        j = myRecord.IndexOf("=")
                        If j > 0 Then
                            myName = myRecord.Substring(0, j).Trim
                            myValue = myRecord.Substring(j + 1).Trim()
                            Me.Add(myName, myValue)
                        End If
                    End If
                Next
            Catch ex As Exception
            End Try
        End Sub

        Private Function BuildConnectionString() As String
            Dim myStringBuilder As New StringBuilder(String.Empty)

            Try
                ' An empty dictionary produces an empty string, not Nothing.
                If Dictionary.Count = 0 Then Return myStringBuilder.ToString
                Dim MyEnumerator As System.Collections.Generic.Dictionary(Of String, Object).Enumerator = Dictionary.GetEnumerator()
                Dim MyKeyValuePair As System.Collections.Generic.KeyValuePair(Of String, Object)
                Dim MyKey As String
                Dim MyValue As String
                While (MyEnumerator.MoveNext())
                    MyKeyValuePair = MyEnumerator.Current
                    MyKey = MyKeyValuePair.Key
                    ' A value that cannot be converted to String throws, and the catch returns
                    ' only the pairs appended before it.
                    MyValue = CType(MyKeyValuePair.Value, String)
                    ' Pairs with empty values are dropped, so a parsed "Password=" does not appear
                    ' again in the output.
                    If Not String.IsNullOrEmpty(MyKey) AndAlso Not String.IsNullOrEmpty(MyValue) Then
                        ' Each pair ends with ";", so the result has a trailing semicolon. The
                        ' order follows the dictionary's enumeration, not the original text.
                        myStringBuilder.Append(MyKey & "=" & MyValue & ";")
                    End If
                End While
            Catch ex As Exception
            End Try

            Return myStringBuilder.ToString
        End Function

    End Class
End Namespace
