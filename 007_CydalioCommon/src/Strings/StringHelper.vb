#Region " Imports "

Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic
Imports System.Net.Sockets
Imports System.Net
Imports Cydalio.Common.Network.DirectorySearch

Imports IO = System.IO
Imports Xml = System.Xml
Imports Diagnostics = System.Diagnostics

#End Region

#Region " Cydalio.Common.Strings.StringHelper "

Namespace Strings

#Region " StringHelper "
    Public Class StringHelper

#Region " Methods "

        Public Shared Function ParseConnectionString(ByVal ConnectionString As String) As Hashtable
            ' Declare variables
            Dim arrParam() As String ' Parameter array
            Dim intPos As Integer   ' Position of the "=" dividing the key from the value
            Dim strKey As String    ' Holds the key
            Dim strValue As String  ' Holds the value
            Dim htConnection As Hashtable
            Dim intCtr As Integer
            Dim intCount As Integer
            Dim blnFound As Boolean

            ' Will break on bad connection string! 
            ' Add exception handling if you can't 
            ' guarantee this will never happen!

            ' Instantiate the Hashtable.
            htConnection = New Hashtable

            ' Len returns 0 for Nothing as well as "", so both give an empty table.
            blnFound = Len(ConnectionString) > 0

            ' Look for values.
            If blnFound Then
                ' Split the connection string into 
                ' key-value pairs.
                arrParam = Split(ConnectionString, ";")

                intCount = arrParam.Length - 1
                intCtr = 0
                Do While intCtr <= intCount
                    intPos = arrParam(intCtr).IndexOf("=")

                    ' Check the results.
                    If intPos > 0 Then
                        ' We found a valid key-val pair.
                        ' Strip out the key and value.
                        strKey = CType(arrParam(intCtr).Substring(0, intPos).Trim, String)
                        ' Only the first "=" splits the pair, so " Password = a=b " gives key
                        ' "Password" and value "a=b".
                        strValue = CType(arrParam(intCtr).Substring(intPos + 1).Trim, String)

                        ' Populate the Hashtable.
                        htConnection.Add(strKey, strValue)
                    End If
                    intCtr += 1
                Loop
            End If

            Return htConnection
        End Function

        Public Shared Function BuildConnectionStringFromHashTable(ByVal ConnectionParameters As Hashtable) As String
            Dim strConnectionString As String
            Dim edEnum As IDictionaryEnumerator
            Dim entry As DictionaryEntry
            Dim arrElement() As String

            strConnectionString = ""

            ' Hashtable order is not defined, so the pairs may come out in a different order than
            ' they were parsed.
            edEnum = ConnectionParameters.GetEnumerator
            Do While edEnum.MoveNext
                entry = CType(edEnum.Current, DictionaryEntry)
                arrElement = New String(4) {}
                arrElement.SetValue(strConnectionString, 0)
                arrElement.SetValue(entry.Key.ToString, 1)
                arrElement.SetValue("=", 2)
                arrElement.SetValue(entry.Value.ToString, 3)
                arrElement.SetValue(";", 4)
                ' Every pair ends with ";", e.g. {Server: x} gives "Server=x;". An empty table
                ' gives "".
                strConnectionString = String.Concat(arrElement)
            Loop

            Return strConnectionString
        End Function

        Public Shared Function ConstructTcpURLForRemoting(ByVal TargetMachine As String, ByVal PortNumber As Integer, ByVal ApplicationName As String, ByVal ConvertToIP As Boolean) As String
            Dim strURL As String
            Dim strIP As String
            Dim oIPs As IPHostEntry
            Dim oAddress As IPAddress
            Try
                If ConvertToIP Then
                    oIPs = Dns.GetHostEntry(TargetMachine)
                    ' Only the first address DNS returns is used.
                    oAddress = oIPs.AddressList(0)
                    strIP = oAddress.ToString
                    If oAddress.AddressFamily = AddressFamily.InterNetworkV6 Then strIP = String.Concat("[", strIP, "]")
                Else
                    strIP = TargetMachine
                End If
                strURL = "tcp://"
                strURL = String.Concat(strURL, strIP, ":")
                strURL = String.Concat(strURL, PortNumber.ToString, "/")
                strURL = String.Concat(strURL, ApplicationName)
                ConstructTcpURLForRemoting = strURL

            Catch ex As Exception
                ' Any failure, such as a lookup error, returns "" instead of throwing, so callers
                ' must check for it.
                ConstructTcpURLForRemoting = ""
            End Try
        End Function

        Public Shared Function ConstructTcpURLForRemoting(ByVal PortNumber As Integer, ByVal ApplicationName As String) As String
            Try
                ' The local machine name is always resolved to an address here. A lookup failure,
                ' or a failure to read the machine name, returns "".
                Return ConstructTcpURLForRemoting(GetCurrentMachineName, PortNumber, ApplicationName, True)
            Catch ex As Exception
                ConstructTcpURLForRemoting = ""
            End Try
        End Function

#End Region ' Methods

    End Class
#End Region ' StringHelper

End Namespace

#End Region ' Cydalio.Common.Strings.StringHelper
