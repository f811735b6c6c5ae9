' Turns one parsed object into a checked row of this list view, choosing the row's icon and tag
' from the exact runtime type of the server object it wraps. Objects whose type is not one of the
' listed types add no row.
Imports System.Xml.Serialization
Imports Cydalio.ReportingServices
Imports Cydalio.Connectors
Imports Cydalio.Connectors.[SQL]
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports C1.Win.C1Report
Imports Cydalio.Common.Data
Imports Cydalio.Common.Utilities
Imports Cydalio.Windows.Forms
Imports Cydalio.Common.Windows
Imports Cydalio.Windows.Connection
Imports Cydalio.OlapParser
Imports C1.Win.C1FlexGrid


#Region "DataOlapReport"
Partial Public Class DataOlapReport
	Inherits System.Windows.Forms.ListView

#Region "ParserObjectObserver"

	''' <summary>
	''' Adds the Parser Object to the list view
	''' </summary>
	Friend Sub AddParserObject(ByVal MyParserObject As ParserObject)
		' A null parser object or a null server object adds no row; the method just returns.
		If MyParserObject Is Nothing Then Return
		If MyParserObject.ServerObject Is Nothing Then Return

		' Select Case True runs only the first branch whose test is true. Each test compares the
		' exact runtime type, so a subclass of a listed type matches no branch and nothing is
		' added.
		Select Case True
			Case MyParserObject.ServerObject.GetType Is GetType(Hierarchy)
				Dim vll As New ListViewItem()
				Dim h As Hierarchy = CType(MyParserObject.ServerObject, Hierarchy)
				Dim c As New CVMember(h)
				' The icon follows the hierarchy's origin. Any origin other than the three listed
				' falls through to index 58.
				Select Case h.HierarchyOrigin
					Case HierarchyOriginEnum.UserHierarchy
						vll.ImageIndex = 57
					Case HierarchyOriginEnum.AttributeHierarchy
						vll.ImageIndex = 55
					Case HierarchyOriginEnum.ParentChildHierarchy
						vll.ImageIndex = 56
					Case Else
						vll.ImageIndex = 58
				End Select
				' The caption comes from the hierarchy, but the tag set next is the CVMember built
				' from it.
				vll.Text = CType(MyParserObject.ServerObject, Hierarchy).Caption
				' Unlike every other branch, the tag here is a new CVMember wrapping the hierarchy
				' rather than the server object itself. Code reading the tags of hierarchy rows
				' therefore gets a CVMember.
				vll.Tag = c
				' Each row this method adds starts checked.
				vll.Checked = True
				Items.Add(vll)

			Case MyParserObject.ServerObject.GetType Is GetType(Level)
				Dim l1 As New ListViewItem()
				' The level's icon is not a fixed index; GetLevelImageIndex picks it from the
				' level's LevelType.
				l1.ImageIndex = GetLevelImageIndex(CType(MyParserObject.ServerObject, Level).LevelType)
				l1.Text = CType(MyParserObject.ServerObject, Level).Caption
				' The tag is the same server object, typed as Level.
				l1.Tag = CType(MyParserObject.ServerObject, Level)
				l1.Checked = True
				Items.Add(l1)

			Case MyParserObject.ServerObject.GetType Is GetType(Member)
				Dim mp As New ListViewItem()
				mp.ImageIndex = 82
				mp.Text = CType(MyParserObject.ServerObject, Member).Caption
				mp.Tag = MyParserObject.ServerObject
				mp.Checked = True
				Items.Add(mp)

			Case MyParserObject.ServerObject.GetType Is GetType(Connectors.Olap.Measure)
				Dim msr As New ListViewItem()
				msr.ImageIndex = 77
				msr.Text = CType(MyParserObject.ServerObject, Connectors.Olap.Measure).Caption
				msr.Tag = MyParserObject.ServerObject
				msr.Checked = True
				Items.Add(msr)

			Case MyParserObject.ServerObject.GetType Is GetType(CVMember)
				Dim vl As New ListViewItem()
				' CVMember, CVTimeMember and CalculatedMember rows all use index 84, so they look
				' alike in the list; only the tag's type tells them apart.
				vl.ImageIndex = 84
				vl.Text = CType(MyParserObject.ServerObject, CVMember).Caption
				vl.Tag = MyParserObject.ServerObject
				vl.Checked = True
				Items.Add(vl)

			Case MyParserObject.ServerObject.GetType Is GetType(CVRangeMember)
				Dim rng As New ListViewItem()
				rng.ImageIndex = 89
				rng.Text = CType(MyParserObject.ServerObject, CVRangeMember).Caption
				rng.Tag = MyParserObject.ServerObject
				rng.Checked = True
				Items.Add(rng)

			Case MyParserObject.ServerObject.GetType Is GetType(CVTimeMember)
				Dim cvtm As New ListViewItem()
				cvtm.ImageIndex = 84
				cvtm.Text = CType(MyParserObject.ServerObject, CVTimeMember).Caption
				cvtm.Tag = MyParserObject.ServerObject
				cvtm.Checked = True
				Items.Add(cvtm)

			Case MyParserObject.ServerObject.GetType Is GetType(CalculatedMember)
				Dim clcm As New ListViewItem()
				clcm.ImageIndex = 84
				clcm.Text = CType(MyParserObject.ServerObject, CalculatedMember).Caption
				clcm.Tag = MyParserObject.ServerObject
				clcm.Checked = True
				Items.Add(clcm)

			Case MyParserObject.ServerObject.GetType Is GetType(CalculatedSet)
				Dim msrp As New ListViewItem()
				' CalculatedSet rows share index 90 with CVMdxMember rows.
				msrp.ImageIndex = 90
				msrp.Text = CType(MyParserObject.ServerObject, CalculatedSet).Caption
				msrp.Tag = MyParserObject.ServerObject
				msrp.Checked = True
				Items.Add(msrp)

			Case MyParserObject.ServerObject.GetType Is GetType(KPIMember)
				Dim kpi As New ListViewItem()
				kpi.ImageIndex = 59
				kpi.Text = CType(MyParserObject.ServerObject, KPIMember).Caption
				kpi.Tag = MyParserObject.ServerObject
				kpi.Checked = True
				Items.Add(kpi)

			Case MyParserObject.ServerObject.GetType Is GetType(CVMdxMember)
				Dim mdx As New ListViewItem()
				' Same icon as the CalculatedSet branch; the tag keeps the CVMdxMember itself.
				mdx.ImageIndex = 90
				mdx.Text = CType(MyParserObject.ServerObject, CVMdxMember).Caption
				mdx.Tag = MyParserObject.ServerObject
				mdx.Checked = True
				Items.Add(mdx)
		End Select

	End Sub

#End Region

End Class
#End Region
