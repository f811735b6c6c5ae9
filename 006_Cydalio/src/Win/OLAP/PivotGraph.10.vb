' Exposes graph settings kept in the graph's properties, plus identity and host-derived values
' used by the rest of the PivotGraph class. Each stored setting is read by name from
' PivotProperties and written through PivotProperties.SetProperty. Panel identifiers come from the
' parent control or from the owner held in mvarOwner. Tooltip and license values are not stored
' here; they are read from the form returned by FindForm, so they change when the graph moves to
' another form.
Imports System.ComponentModel
Imports System.Windows.Forms

Imports Cydalio.Olap.Data
Imports Cydalio.Common
Imports Cydalio.Common.Strings
Imports Cydalio.Common.Constants
Imports Cydalio.Common.mFunctions

Imports Cydalio.Win.Controls
Imports Cydalio.Win.Constants
Imports Cydalio.Win.Utilities
Imports Cydalio.Win.Forms

Imports Cydalio.BIAnalysis.Segmentation

Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D

Namespace Win.OLAP

Partial Public MustInherit Class PivotGraph
    Inherits C1Chart
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Olap.Data.IPivotGraph2D
    Implements Cydalio.Solutions.IQuery
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense
    Implements INewWindow
    Implements IRemoveFromOwner

    ''' <summary>
    ''' Read and written under the key "SecondaryMeasures". A stored value that is not a CVStrings
    ''' makes the CType cast throw InvalidCastException rather than fall back to the empty default.
    ''' </summary>
    Public Property SecondaryMeasures() As CVStrings
        Get
            Dim mvarProperty As PivotProperty
            Dim mvarCVStrings As CVStrings

            mvarProperty = PivotProperties("SecondaryMeasures")

            ' A missing property and a stored Nothing are treated the same and give the default.
            ' The same applies to the other properties kept in the graph's properties.
            Dim mvarHasSessionData As Boolean = mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing

            If mvarHasSessionData Then
                mvarCVStrings = CType(mvarProperty.Value, CVStrings)
            Else
                ' This new empty collection is not stored in the graph's properties. Items added to it are
                ' lost unless the collection is assigned back through the setter.
                mvarCVStrings = New CVStrings
            End If

            Return mvarCVStrings
        End Get
        Set(ByVal Value As CVStrings)
            ' Storing Nothing is allowed; the getter then behaves as if the key were missing and
            ' returns a fresh empty collection.
            Call PivotProperties.SetProperty("SecondaryMeasures", GetType(CVStrings), Value)
        End Set
    End Property

    ''' <summary>
    ''' Stored under the key "Caption"; an absent or Nothing value reads as String.Empty, never
    ''' Nothing.
    ''' </summary>
    Public Property Caption() As String
        Get
            Dim mvarProperty As PivotProperty

            mvarProperty = PivotProperties("Caption")

            Dim mvarHasSessionData As Boolean = mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing

            If mvarHasSessionData Then
                ' Inside a getter, assigning to the property's own name sets the return value and
                ' does not call the setter. CStr turns a non-string stored value into text, for
                ' example a stored 5 reads back as "5".
                Caption = CStr(mvarProperty.Value)
            Else
                Caption = String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            Call PivotProperties.SetProperty("Caption", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as Caption, kept under its own key "UniqueName", so it is independent of
    ''' UniqueName2.
    ''' </summary>
    Public Property UniqueName() As String
        Get
            Dim mvarProperty As PivotProperty

            mvarProperty = PivotProperties("UniqueName")

            Dim mvarHasSessionData As Boolean = mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing

            If mvarHasSessionData Then
                UniqueName = CStr(mvarProperty.Value)
            Else
                UniqueName = String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            Call PivotProperties.SetProperty("UniqueName", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Kept under the separate key "UniqueName2"; setting one of the two unique names leaves the
    ''' other unchanged.
    ''' </summary>
    Public Property UniqueName2() As String
        Get
            Dim mvarProperty As PivotProperty

            mvarProperty = PivotProperties("UniqueName2")

            Dim mvarHasSessionData As Boolean = mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing

            If mvarHasSessionData Then
                UniqueName2 = CStr(mvarProperty.Value)
            Else
                UniqueName2 = String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            Call PivotProperties.SetProperty("UniqueName2", GetType(String), Value)
        End Set
    End Property

    ''' <summary>
    ''' Identifies this graph's panel. When no exact SmartPanel parent is found, including when
    ''' there is no parent at all, the control's Name is used instead.
    ''' </summary>
    Public ReadOnly Property PanelID() As String
        Get
            Dim mvarText As String

            ' The parent must be exactly SmartPanel. A subclass of SmartPanel does not match and
            ' falls back to the graph's own name.
            Dim mvarIsSmartPanel As Boolean = Me.Parent IsNot Nothing AndAlso Me.Parent.GetType = GetType(SmartPanel)

            If mvarIsSmartPanel Then
                mvarText = CType(Me.Parent, SmartPanel).PanelID
            Else
                mvarText = Me.Name
            End If

            Return mvarText
        End Get
    End Property

    ''' <summary>
    ''' Identifies the panel of the control that owns this graph. With no owner the result is
    ''' String.Empty, as it is for an owner of any type other than the three checked below.
    ''' </summary>
    Public ReadOnly Property SourcePanelID() As String
        Get
            Dim mvarBoolean1, mvarBoolean2 As Boolean

            mvarBoolean2 = mvarOwner Is Nothing
            If mvarBoolean2 Then Return String.Empty

            ' Comparing against this True value leaves each test's result unchanged; each line
            ' simply yields the bracketed condition.
            mvarBoolean1 = True

            ' A match needs the owner's exact type or its direct base type. For example, a class
            ' deriving straight from PivotTable matches, but a class deriving from that subclass
            ' does not and falls through to the later checks. PivotTable is tested first, then
            ' SegmentationControl, then RankTrendTable.
            mvarBoolean2 = mvarBoolean1 = (mvarOwner.GetType.BaseType Is GetType(PivotTable) OrElse mvarOwner.GetType Is GetType(PivotTable))
            If mvarBoolean2 Then Return CType(mvarOwner, PivotTable).PanelID

            mvarBoolean2 = mvarBoolean1 = (mvarOwner.GetType.BaseType Is GetType(SegmentationControl) OrElse mvarOwner.GetType Is GetType(SegmentationControl))
            If mvarBoolean2 Then Return CType(mvarOwner, SegmentationControl).PanelID

            mvarBoolean2 = mvarBoolean1 = (mvarOwner.GetType.BaseType Is GetType(RankTrendTable) OrElse mvarOwner.GetType Is GetType(RankTrendTable))
            If mvarBoolean2 Then Return CType(mvarOwner, RankTrendTable).PanelID

            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Stored under "AxisYFormat" and converted with CInt, so a stored "3" reads back as 3. With no
    ''' stored value the result is 0.
    ''' </summary>
    Public Property AxisYFormat() As Integer
        Get
            Dim mvarProperty As PivotProperty

            mvarProperty = PivotProperties("AxisYFormat")

            Dim mvarHasSessionData As Boolean = mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing

            If mvarHasSessionData Then
                Return CInt(mvarProperty.Value)
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Call PivotProperties.SetProperty("AxisYFormat", GetType(Integer), Value)
        End Set
    End Property

    ''' <summary>
    ''' The secondary Y axis format is kept under its own key "AxisY2Format" and also defaults to 0.
    ''' </summary>
    Public Property AxisY2Format() As Integer
        Get
            Dim mvarProperty As PivotProperty

            mvarProperty = PivotProperties("AxisY2Format")

            Dim mvarHasSessionData As Boolean = mvarProperty IsNot Nothing AndAlso mvarProperty.Value IsNot Nothing

            If mvarHasSessionData Then
                Return CInt(mvarProperty.Value)
            Else
                Return 0
            End If
        End Get
        Set(ByVal Value As Integer)
            Call PivotProperties.SetProperty("AxisY2Format", GetType(Integer), Value)
        End Set
    End Property

    ''' <summary>
    ''' Delegates to the hosting form. It returns False when the graph is not on a form or the form
    ''' does not implement ISuperToolTip.
    ''' </summary>
    Public Property ShowToolTips() As Boolean Implements Cydalio.Common.ISuperToolTip.ShowToolTips
        Get
            Dim mvarForm As Form
            Dim mvarInterface As Type
            Dim mvarBoolean As Boolean

            mvarForm = FindForm()

            If mvarForm IsNot Nothing Then
                ' The interface is looked up by the full name that ToString gives for the
                ' interface type.
                mvarInterface = mvarForm.GetType.GetInterface(GetType(Cydalio.Common.ISuperToolTip).ToString)
                mvarBoolean = Not mvarInterface Is Nothing AndAlso mvarInterface.IsInterface
            Else
                mvarBoolean = False
            End If

            If mvarBoolean Then
                ' The form is known to implement the interface at this point, so the cast succeeds
                ' and the form's own setting is returned.
                Return CType(mvarForm, ISuperToolTip).ShowToolTips
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Uses the same form lookup as ShowToolTips. The result is Nothing when no form implementing
    ''' ISuperToolTip hosts the graph, so callers must check for Nothing.
    ''' </summary>
    Public ReadOnly Property C1SuperTooltip() As C1.Win.C1SuperTooltip.C1SuperTooltip Implements Cydalio.Common.ISuperToolTip.C1SuperTooltip
        Get
            Dim mvarForm As Form
            Dim mvarInterface As Type
            Dim mvarBoolean As Boolean

            mvarForm = FindForm()

            If mvarForm IsNot Nothing Then
                mvarInterface = mvarForm.GetType.GetInterface(GetType(Cydalio.Common.ISuperToolTip).ToString)
                mvarBoolean = Not mvarInterface Is Nothing AndAlso mvarInterface.IsInterface
            Else
                mvarBoolean = False
            End If

            If mvarBoolean Then
                Return CType(mvarForm, ISuperToolTip).C1SuperTooltip
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Reads the license level from the hosting form. It reports LicenseEnum.None when the graph is
    ''' not on a form or the form does not implement ILicense.
    ''' </summary>
    Public ReadOnly Property License() As Cydalio.Common.Constants.LicenseEnum Implements Cydalio.Common.ILicense.License
        Get
            Dim mvarForm As Form
            Dim mvarInterface As Type
            Dim mvarBoolean As Boolean

            mvarForm = FindForm()

            If mvarForm IsNot Nothing Then
                ' Only the ILicense interface is checked here, so a form implementing only
                ' ISuperToolTip still yields None.
                mvarInterface = mvarForm.GetType.GetInterface(GetType(Cydalio.Common.ILicense).ToString)
                mvarBoolean = Not mvarInterface Is Nothing AndAlso mvarInterface.IsInterface
            Else
                mvarBoolean = False
            End If

            If mvarBoolean Then
                Return CType(mvarForm, ILicense).License
            Else
                Return Cydalio.Common.Constants.LicenseEnum.None
            End If
        End Get
    End Property

End Class

End Namespace
