' Removes a named pivot style from the solution's in-memory collection, then rebuilds that
' collection's XML node from the remaining styles and saves the configuration file. After a
' successful save, the in-memory collection is emptied.
#Region " Imports "

Imports Cydalio.Olap.Data

Imports Cydalio.ReportingServices.ObjectModel

Imports Cydalio.ReportingServices
Imports Cydalio.ReportingServices.Services

Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Client
Imports Cydalio.OlapServer.Solutions
Imports Cydalio.OlapServer.Repository

Imports System.Xml
Imports System.Drawing

#End Region

Partial Public Class SolutionClient
    Implements Cydalio.Common.IToolTip
    Implements Cydalio.Common.IColorSchema


#Region " Implements IColorSchema "

#End Region

#Region " Implements IToolTip "

#End Region

#Region " Olap Styles "

    Public Function UnRegisterPivotStyle(ByVal MyName As String) As Boolean
        Try
            Dim myPivotStyle As SolutionPivotStyle = Me.SolutionPivotStyles.Item(MyName)

            ' A name with no matching style ends the call with False before anything is changed.
            If (myPivotStyle Is Nothing) Then

                Return False

            End If

            Me.mvarSolutionPivotStyles.Remove(myPivotStyle)

            ' All existing children of the styles node are cleared so the whole node can be
            ' rewritten. For example, with styles A, B and C, removing B leaves exactly two style
            ' elements, A and C.
            mvarSolutionPivotStylesNode.RemoveAll()

            If (Me.mvarSolutionPivotStyles.Count > 0) Then

                ' The lookup variable is reused as the loop variable here.
                For Each myPivotStyle In Me.mvarSolutionPivotStyles

                    '  Write new node
                    Dim myElement As XmlElement = mvarDocument.CreateElement(GetType(SolutionPivotStyle).Name)

                    Dim myNameElement As XmlElement = mvarDocument.CreateElement("Name")
                    Dim myDescriptionElement As XmlElement = mvarDocument.CreateElement("Description")

                    Dim myPivotStylesElement As XmlElement = mvarDocument.CreateElement(GetType(PivotStyles).Name)

                    ' CDATA sections keep names and descriptions verbatim, even if they contain
                    ' markup characters.
                    myNameElement.AppendChild(mvarDocument.CreateCDataSection(myPivotStyle.Name))
                    myDescriptionElement.AppendChild(mvarDocument.CreateCDataSection(myPivotStyle.Description))

                    For Each C As PivotStyle In myPivotStyle.PivotStyles
                        Dim S As XmlElement = mvarDocument.CreateElement(GetType(PivotStyle).Name)
                        If Not S Is Nothing Then
                            ' AppendChild returns the appended node, so InnerText is set on the
                            ' new Name child.
                            S.AppendChild(mvarDocument.CreateElement("Name")).InnerText = C.Name
                            S.AppendChild(mvarDocument.CreateElement("Value")).InnerText = CStr(C.Value)
                            myPivotStylesElement.AppendChild(S)
                        End If

                    Next

                    myElement.AppendChild(myNameElement)
                    myElement.AppendChild(myDescriptionElement)
                    myElement.AppendChild(myPivotStylesElement)

                    mvarSolutionPivotStylesNode.AppendChild(myElement)

                Next

            End If

            ' If no styles remain, an empty styles node is saved.
            mvarDocument.Save(mvarConfigFile)

            mvarSolutionPivotStyles.Clear()

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function RenamePivotStyle(ByVal MyOldName As String, ByVal MyNewName As String) As Boolean

        Return False

    End Function

#End Region


End Class
