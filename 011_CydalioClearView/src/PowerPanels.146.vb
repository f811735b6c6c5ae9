Imports Lormetro.Utility.Threading

Imports Lormetro.Core
Imports C1.Win.C1Ribbon
Imports Lormetro.Common

Imports Lormetro.Utility
Imports Lormetro.Utility.ExceptionManagement
Imports Cydalio.Common
Imports Cydalio.Solutions

Imports C1.Win.C1Command
Imports C1.Win.C1FlexGrid
Imports Lormetro.Constants.Constants

Imports Lormetro.Resources.Resources
Imports C1.Win.C1Report
Imports Cydalio.Win.Connection

Imports Cydalio.Win.OLAP
Imports Cydalio.OlapServer.Olap.PanelServer
Imports Cydalio.Enterprise
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls
Imports Cydalio.OlapServer.Olap
Imports Cydalio.Win.SQL
Imports C1.Win.C1Input

Imports C1.Win.C1Chart3D
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Runtime.CompilerServices

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPowerPanel, IPivotTableEvents, IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents, ISegmentationControlEvents, Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents

#Region "Friend Components"

#End Region


    ''' <summary>
    ''' Property which returns the save resource.
    ''' </summary>
    ''' <value> Resource "Save" </value>
    Friend Shared ReadOnly Property SaveElement() As Object
        Get
            ' Every property in this block is Shared, so it can be read before any PowerPanels
            ' form exists. Each read goes through My.Resources on every call. The text therefore
            ' follows My.Resources.PowerPanels.Culture, or the current UI culture when that is
            ' unset, at the moment of the call. A caption already copied onto a ribbon item does
            ' not change when the culture changes later. A key missing from a satellite assembly
            ' falls back to the neutral resources.
            Return My.Resources.PowerPanels.ELEMENT_SAVE
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the save as resource.
    ''' </summary>
    ''' <value> Resource "Save as" </value>
    Friend Shared ReadOnly Property SaveAsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SAVE_AS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the save as powerpanel object's resource.
    ''' </summary>
    ''' <value> Resource "Save as powerpanel object" </value>
    Friend Shared ReadOnly Property SaveAsPowerpanelObjectDescription() As Object
        Get
            ' This reads the singular OBJECT key, separate from the plural key used for sending by
            ' e-mail.
            Return My.Resources.PowerPanels.DESCRIPTION_SAVE_AS_POWERPANEL_OBJECT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the export resource.
    ''' </summary>
    ''' <value> Resource "Export" </value>
    Friend Shared ReadOnly Property ExportToExcelElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_EXPORT_EXCEL
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the send email excel document resource.
    ''' </summary>
    ''' <value> Resource "Send e-mail as excel document" </value>
    Friend Shared ReadOnly Property SendAsEmailExcelDocumentDescription() As Object
        Get
            ' This reads DESCRIPTION_SEND_EMAIL_EXCEL_DOCUMENT, which is a separate key from
            ' ELEMENT_SEND_AS_EXCEL and DESCRIPTION_SEND_EMAIL.
            Return My.Resources.PowerPanels.DESCRIPTION_SEND_EMAIL_EXCEL_DOCUMENT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the exit resource.
    ''' </summary>
    ''' <value> Resource "Leave" </value>
    Friend Shared ReadOnly Property ExitElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_EXIT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the current report resource.
    ''' </summary>
    ''' <value> Resource "Held report" </value>
    Friend Shared ReadOnly Property CurrentReportElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_CURRENT_REPORT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the open in new window resource.
    ''' </summary>
    ''' <value> Resource "Open in a new window" </value>
    Friend Shared ReadOnly Property OpenInNewWindowElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_OPEN_IN_NEW_WINDOW
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the new window resource.
    ''' </summary>
    ''' <value> Resource "New window" </value>
    Friend Shared ReadOnly Property NewWindowElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_NEW_WINDOW
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the active panel resource.
    ''' </summary>
    ''' <value> Resource "Active panel" </value>
    Friend Shared ReadOnly Property ActivePanelElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_ACTIVE_PANEL
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the active sheet resource.
    ''' </summary>
    ''' <value> Resource "Active sheet" </value>
    Friend Shared ReadOnly Property ActiveSheetElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_ACTIVE_SHEET
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the active document resource.
    ''' </summary>
    ''' <value> Resource "Active document" </value>
    Friend Shared ReadOnly Property ActiveDocumentElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_ACTIVE_DOCUMENT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the new sheet resource.
    ''' </summary>
    ''' <value> Resource "New worksheet" </value>
    Friend Shared ReadOnly Property NewSheetElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_NEW_SHEET
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the delete sheet resource.
    ''' </summary>
    ''' <value> Resource "Delete worksheet" </value>
    Friend Shared ReadOnly Property DeleteSheetElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_DELETE_SHEET
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the duplicate sheet resource.
    ''' </summary>
    ''' <value> Resource "Duplicate worksheet" </value>
    Friend Shared ReadOnly Property DuplicateSheetElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_DUPLICATE_SHEET
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the add group resource.
    ''' </summary>
    ''' <value> Resource "Add group" </value>
    Friend Shared ReadOnly Property AddGroupElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_ADD_GROUP
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the remove group resource.
    ''' </summary>
    ''' <value> Resource "Remove group" </value>
    Friend Shared ReadOnly Property RemoveGroupElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_REMOVE_GROUP
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the add panel resource.
    ''' </summary>
    ''' <value> Resource "Add panel" </value>
    Friend Shared ReadOnly Property AddPanelElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_ADD_PANEL
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the remove panel resource.
    ''' </summary>
    ''' <value> Resource "Leave panel" </value>
    Friend Shared ReadOnly Property RemovePanelElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_REMOVE_PANEL
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the change panel resource.
    ''' </summary>
    ''' <value> Resource "Change panel orientation" </value>
    Friend Shared ReadOnly Property ChangeOrientationElement() As Object
        Get
            ' This reads ELEMENT_CHANGE_ORIENTATION, separate from ELEMENT_ORIENTATION used for
            ' the page-layout orientation.
            Return My.Resources.PowerPanels.ELEMENT_CHANGE_ORIENTATION
        End Get
    End Property

    ''' <summary>
    ''' This property has no summary. It returns the ELEMENT_CASCADING resource under the same
    ''' culture and fallback rules as the other Element properties.
    ''' </summary>
    Friend Shared ReadOnly Property CascadingElement() As Object
        Get
            ' The key must stay in the resource file, because this property is compiled against
            ' it.
            Return My.Resources.PowerPanels.ELEMENT_CASCADING
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the print resource.
    ''' </summary>
    ''' <value> Resource "Print" </value>
    Friend Shared ReadOnly Property PrintElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PRINT
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the print resource.
    ''' </summary>
    ''' <value> Resource "Description Print" </value>
    Friend Shared ReadOnly Property PrintDescriptionElement() As Object
        Get
            ' This reads DESCRIPTION_PRINT, while PrintPrintElement reads DESCRIPTION_PRINT_PRINT.
            ' Exchanging the two keys exchanges the texts shown on the ribbon items that use them.
            Return My.Resources.PowerPanels.DESCRIPTION_PRINT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the print resource.
    ''' </summary>
    ''' <value> Resource "Description Print" </value>
    Friend Shared ReadOnly Property PrintPrintElement() As Object
        Get
            ' Despite the Element suffix, this reads DESCRIPTION_PRINT_PRINT. That key differs
            ' from both ELEMENT_PRINT and DESCRIPTION_PRINT, so the three print properties give
            ' three separate resources.
            Return My.Resources.PowerPanels.DESCRIPTION_PRINT_PRINT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the print preview resource.
    ''' </summary>
    ''' <value> Resource "Print preview" </value>
    Friend Shared ReadOnly Property PrintPreviewElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PRINT_PREVIEW
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the print resource.
    ''' </summary>
    ''' <value> Resource "Description Print preview" </value>
    Friend Shared ReadOnly Property PrintPreviewDescriptionElement() As Object
        Get
            Return My.Resources.PowerPanels.DESCRIPTION_PRINT_PREVIEW
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the page setup resource.
    ''' </summary>
    ''' <value> Resource "Page setup" </value>
    Friend Shared ReadOnly Property PageSetupElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PAGE_SETUP
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the page setup resource.
    ''' </summary>
    ''' <value> Resource "Description Page Setup" </value>
    Friend Shared ReadOnly Property PageSetupDescriptionElement() As Object
        Get
            ' The key is DESCRIPTION_PRINT_PAGE_SETUP, with a PRINT_ part that the caption key
            ' ELEMENT_PAGE_SETUP does not have.
            Return My.Resources.PowerPanels.DESCRIPTION_PRINT_PAGE_SETUP
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the print document resource.
    ''' </summary>
    ''' <value> Resource "Print document" </value>
    Friend Shared ReadOnly Property PrintDocumentElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PRINT_DOCUMENT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the send email picture resource.
    ''' </summary>
    ''' <value> Resource "Send e-mail as picture" </value>
    Friend Shared ReadOnly Property SendAsEmailPictureDescriptionElement() As Object
        Get
            ' Named for sending by e-mail, but this reads the print-prefixed key
            ' DESCRIPTION_PRINT_PICTURE. A rename in the resource file must keep this reference in
            ' step.
            Return My.Resources.PowerPanels.DESCRIPTION_PRINT_PICTURE
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the send resource.
    ''' </summary>
    ''' <value> Resource "Send" </value>
    Friend Shared ReadOnly Property SendTextElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SEND
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the SendAsEmailDescription.
    ''' </summary>
    ''' <value> Resource "Send e-mail" </value>
    Friend Shared ReadOnly Property SendAsEmailDescription() As Object
        Get
            ' DESCRIPTION_SEND_EMAIL is separate from the Excel, picture and powerpanel variants,
            ' so editing it changes only this text.
            Return My.Resources.PowerPanels.DESCRIPTION_SEND_EMAIL
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the native resource.
    ''' </summary>
    ''' <value> Resource "Native" </value>
    Friend Shared ReadOnly Property NativeElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_NATIVE
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the send email powerpanel resource.
    ''' </summary>
    ''' <value> Resource "Send e-mail as powerpanel objects" </value>
    Friend Shared ReadOnly Property SendAsEmailPowerpanelDescription() As Object
        Get
            ' The key ends in the plural OBJECTS, while SaveAsPowerpanelObjectDescription reads
            ' the singular DESCRIPTION_SAVE_AS_POWERPANEL_OBJECT.
            Return My.Resources.PowerPanels.DESCRIPTION_SEND_EMAIL_POWERPANEL_OBJECTS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the send email excel resource.
    ''' </summary>
    ''' <value> Resource "Send e-mail as excel" </value>
    Friend Shared ReadOnly Property SendAsEmailExcelElement() As Object
        Get
            ' The key is ELEMENT_SEND_AS_EXCEL, which has no EMAIL part although the property name
            ' does.
            Return My.Resources.PowerPanels.ELEMENT_SEND_AS_EXCEL
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the publish resource.
    ''' </summary>
    ''' <value> Resource "Publish" </value>
    Friend Shared ReadOnly Property PublishElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PUBLISH
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the publish description resource.
    ''' </summary>
    ''' <value> Resource "Publish" </value>
    Friend Shared ReadOnly Property PublishDescriptionElement() As Object
        Get
            Return My.Resources.PowerPanels.DESCRIPTION_PUBLISH
        End Get
    End Property
    ''' <summary>
    ''' Property which returns the close resource.
    ''' </summary>
    ''' <value> Resource "Close" </value>
    Friend Shared ReadOnly Property CloseElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_CLOSE
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the close active document description resource.
    ''' </summary>
    ''' <value> Resource "Close document" </value>
    Friend Shared ReadOnly Property CloseActiveDocumentDescriptionElement() As Object
        Get
            Return My.Resources.PowerPanels.DESCRIPTION_CLOSE_ACTIVE_DOCUMENT
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the close all description resource.
    ''' </summary>
    ''' <value> Resource "Close all documents" </value>
    Friend Shared ReadOnly Property CloseAllDocumentsDescriptionElement() As Object
        Get
            Return My.Resources.PowerPanels.DESCRIPTION_CLOSE_ALL_DOCUMENTS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the refresh all resource.
    ''' </summary>
    ''' <value> Resource "Refresh all" </value>
    Friend Shared ReadOnly Property RefreshAllElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_REFRESH_ALL
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the refresh resource.
    ''' </summary>
    ''' <value> Resource "Refresh" </value>
    Friend Shared ReadOnly Property RefreshElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_REFRESH
        End Get
    End Property


    ''' <summary>
    ''' This property has no summary. It returns ELEMENT_DISPLAY under the same culture and fallback
    ''' rules as the other Element properties.
    ''' </summary>
    Friend Shared ReadOnly Property DisplayElement() As Object
        Get
            ' ELEMENT_DISPLAY is a separate key from ELEMENT_SHOW_HIDE below, so the two texts are
            ' edited independently.
            Return My.Resources.PowerPanels.ELEMENT_DISPLAY
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the show/hide resource.
    ''' </summary>
    ''' <value> Resource "Show/Hide" </value>
    Friend Shared ReadOnly Property ShowHideElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SHOW_HIDE
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the editor resource.
    ''' </summary>
    ''' <value> Resource "Editor" </value>
    Friend Shared ReadOnly Property EditorElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_EDITOR
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the snapshot resource.
    ''' </summary>
    ''' <value> Resource "Snapshot" </value>
    Friend Shared ReadOnly Property SnapshotElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SNAPSHOT
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the general resource.
    ''' </summary>
    ''' <value> Resource "General" </value>
    Friend Shared ReadOnly Property GeneralElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_GENERAL
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the connect resource.
    ''' </summary>
    ''' <value> Resource "Connect" </value>
    Friend Shared ReadOnly Property ConnectElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_CONNECT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the connect to cube description resource.
    ''' </summary>
    ''' <value> Resource "Connect to cube" </value>
    Friend Shared ReadOnly Property ConnectToCubeDescriptionElement() As Object
        Get
            ' Named as a description, but this reads an ELEMENT_ key. Changing it to a
            ' DESCRIPTION_ key requires that key to exist in the resource file.
            Return My.Resources.PowerPanels.ELEMENT_CONNECT_TO_CUBE
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the simple resource.
    ''' </summary>
    ''' <value> Resource "Simple" </value>
    Friend Shared ReadOnly Property SimpleElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SIMPLE
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the pivot resource.
    ''' </summary>
    ''' <value> Resource "Pivot" </value>
    Friend Shared ReadOnly Property PivotElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PIVOT
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the heading resource.
    ''' </summary>
    ''' <value> Resource "Headings" </value>
    Friend Shared ReadOnly Property HeadingsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_HEADINGS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the fixed rows resource.
    ''' </summary>
    ''' <value> Resource "Fixed rows" </value>
    Friend Shared ReadOnly Property FixedRowsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_FIXED_ROWS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the fixed columns resource.
    ''' </summary>
    ''' <value> Resource "Fixed columns" </value>
    Friend Shared ReadOnly Property FixedColumnsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_FIXED_COLUMNS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the automatically resize rows resource.
    ''' </summary>
    ''' <value> Resource "Automatically resize rows" </value>
    Friend Shared ReadOnly Property AutomaticallyResizeRowsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_AUTO_RESIZE_ROWS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the automatically resize columns resource.
    ''' </summary>
    ''' <value> Resource "Automatically resize columns" </value>
    Friend Shared ReadOnly Property AutomaticallyResizeColumnsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_AUTO_RESIZE_COLUMNS
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the insert resource.
    ''' </summary>
    ''' <value> Resource "Insert" </value>
    Friend Shared ReadOnly Property InsertElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_INSERT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the left side resource.
    ''' </summary>
    ''' <value> Resource "Left" </value>
    Friend Shared ReadOnly Property LeftElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_LEFT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the right side resource.
    ''' </summary>
    ''' <value> Resource "Right" </value>
    Friend Shared ReadOnly Property RightElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_RIGHT
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the static function resource.
    ''' </summary>
    ''' <value> Resource "Static" </value>
    Friend Shared ReadOnly Property StaticElement() As Object
        Get
            ' The key carries a _FUNCTION suffix that the property name drops.
            Return My.Resources.PowerPanels.ELEMENT_STATIC_FUNCTION
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the dynamic function resource.
    ''' </summary>
    ''' <value> Resource "Dynamic" </value>
    Friend Shared ReadOnly Property DynamicElement() As Object
        Get
            ' The key carries a _FUNCTION suffix that the property name drops.
            Return My.Resources.PowerPanels.ELEMENT_DYNAMIC_FUNCTION
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the sums resource.
    ''' </summary>
    ''' <value> Resource "Sums" </value>
    Friend Shared ReadOnly Property SumsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SUMS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the percent in series resource.
    ''' </summary>
    ''' <value> Resource "Percent in series" </value>
    Friend Shared ReadOnly Property PercentInSeriesElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PERCENT_IN_SERIES
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the percent in set resource.
    ''' </summary>
    ''' <value> Resource "Percent in set" </value>
    Friend Shared ReadOnly Property PercentInSetElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PERCENT_IN_SET
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the max resource.
    ''' </summary>
    ''' <value> Resource "Max" </value>
    Friend Shared ReadOnly Property MaxElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_MAX
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the min resource.
    ''' </summary>
    ''' <value> Resource "Min" </value>
    Friend Shared ReadOnly Property MinElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_MIN
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the occurences resource.
    ''' </summary>
    ''' <value> Resource "Occurences" </value>
    Friend Shared ReadOnly Property OccurencesElement() As Object
        Get
            ' The key keeps the spelling OCCURENCES, and the resource file must use exactly that
            ' name.
            Return My.Resources.PowerPanels.ELEMENT_OCCURENCES
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the standard deviation element
    ''' </summary>
    ''' <value>Resource "Standard deviation"</value>
    Friend Shared ReadOnly Property StandardDeviationElement() As Object
        Get
            ' ELEMENT_STANDARD_DEVIATION sits alongside the other aggregate keys (SUMS, MAX, MIN,
            ' OCCURENCES). Each has its own entry, so adding an aggregate needs a new key and a
            ' new property.
            Return My.Resources.PowerPanels.ELEMENT_STANDARD_DEVIATION
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the difference resource.
    ''' </summary>
    ''' <value> Resource "Subtract" </value>
    Friend Shared ReadOnly Property DifferenceElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_DIFFERENCE
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the rename resource.
    ''' </summary>
    ''' <value> Resource "Rename" </value>
    Friend Shared ReadOnly Property RenameElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_RENAME
        End Get
    End Property
    ''' <summary>
    ''' Property which returns the clipboard resource.
    ''' </summary>
    ''' <value> Resource "Clipboard" </value>
    Friend Shared ReadOnly Property ClipboardElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_CLIPBOARD
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the paste resource.
    ''' </summary>
    ''' <value> Resource "Paste" </value>
    Friend Shared ReadOnly Property PasteElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_PASTE
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the copy resource.
    ''' </summary>
    ''' <value> Resource "Copy" </value>
    Friend Shared ReadOnly Property CopyElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_COPY
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the show comments resource.
    ''' </summary>
    ''' <value> Resource "Display comments" </value>
    Friend Shared ReadOnly Property CommentsShowElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_COMMENTS_SHOW
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the history resource.
    ''' </summary>
    ''' <value> Resource "History" </value>
    Friend Shared ReadOnly Property HistoryElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_HISTORY
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the history First resource.
    ''' </summary>
    ''' <value> Resource "First" </value>
    Friend Shared ReadOnly Property HistoryFirstElement() As Object
        Get
            ' This reads ELEMENT_FIRST, without the HISTORY_ prefix that Previous and Next use.
            ' Any other property reading ELEMENT_FIRST shows the same text.
            Return My.Resources.PowerPanels.ELEMENT_FIRST
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the history Previous resource.
    ''' </summary>
    ''' <value> Resource "Previous" </value>
    Friend Shared ReadOnly Property HistoryPreviousElement() As Object
        Get
            ' This reads ELEMENT_HISTORY_PREVIOUS, a separate key from ELEMENT_FIRST and
            ' ELEMENT_LAST.
            Return My.Resources.PowerPanels.ELEMENT_HISTORY_PREVIOUS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the history Next resource.
    ''' </summary>
    ''' <value> Resource "Next" </value>
    Friend Shared ReadOnly Property HistoryNextElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_HISTORY_NEXT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the history last resource.
    ''' </summary>
    ''' <value> Resource "Last" </value>
    Friend Shared ReadOnly Property HistoryLastElement() As Object
        Get
            ' This reads ELEMENT_LAST, without the HISTORY_ prefix. Any other property reading
            ' ELEMENT_LAST shows the same text.
            Return My.Resources.PowerPanels.ELEMENT_LAST
        End Get
    End Property
    ''' <summary>
    ''' Property which returns the swap axis resource.
    ''' </summary>
    ''' <value> Resource "Swap" </value>
    Friend Shared ReadOnly Property SwapAxisElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SWAP_AXIS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the change data source resource.
    ''' </summary>
    ''' <value> Resource "Change super group" </value>
    Friend Shared ReadOnly Property ChangeDataSourceElement() As Object
        Get
            ' This reads ELEMENT_CHANGE_DATASOURCE, so the property and key names match whatever
            ' text the resource holds.
            Return My.Resources.PowerPanels.ELEMENT_CHANGE_DATASOURCE
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the find resource.
    ''' </summary>
    ''' <value> Resource "Find" </value>
    Friend Shared ReadOnly Property FindElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_FIND
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the cube explorer resource.
    ''' </summary>
    ''' <value> Resource "Cube explorer" </value>
    Friend Shared ReadOnly Property CubeExplorerElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_CUBE_EXPLORER
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the filter explorer resource.
    ''' </summary>
    ''' <value> Resource "Filter explorer" </value>
    Friend Shared ReadOnly Property FilterExplorerElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_FILTER_EXPLORER
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the row axis resource.
    ''' </summary>
    ''' <value> Resource "Row shelf" </value>
    Friend Shared ReadOnly Property RowAxisElement() As Object
        Get
            ' ELEMENT_ROW_AXIS and ELEMENT_COLUMN_AXIS are separate keys from ELEMENT_SWAP_AXIS.
            Return My.Resources.PowerPanels.ELEMENT_ROW_AXIS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the column axis resource.
    ''' </summary>
    ''' <value> Resource "Column shelf" </value>
    Friend Shared ReadOnly Property ColumnAxisElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_COLUMN_AXIS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the selected measure resource.
    ''' </summary>
    ''' <value> Resource "Selected measure" </value>
    Friend Shared ReadOnly Property SelectedMeasureElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SELECTED_MEASURE
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the format resource.
    ''' </summary>
    ''' <value> Resource "Format" </value>
    Friend Shared ReadOnly Property FormatElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_FORMAT
        End Get
    End Property

    ''' <summary>
    ''' This property has no summary. It returns ELEMENT_HIGHLIGHT under the same culture and
    ''' fallback rules as the other Element properties.
    ''' </summary>
    Friend Shared ReadOnly Property HighlightElement() As Object
        Get
            ' ELEMENT_HIGHLIGHT is separate from ELEMENT_DATA_BARS and ELEMENT_ICON_SETS.
            Return My.Resources.PowerPanels.ELEMENT_HIGHLIGHT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the data bars resource.
    ''' </summary>
    ''' <value> Resource "Data bars" </value>
    Friend Shared ReadOnly Property DataBarsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_DATA_BARS
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the icon sets resource.
    ''' </summary>
    ''' <value> Resource "Icon sets" </value>
    Friend Shared ReadOnly Property IconSetsElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_ICON_SETS
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the segmentation based on resource.
    ''' </summary>
    ''' <value> Resource "Segmentation based on" </value>
    Friend Shared ReadOnly Property SegmentationBasedOnElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SEGMENTATION_BASED_ON
        End Get
    End Property


    ''' <summary>
    ''' This property has no summary. It returns ELEMENT_DEFAULT, which is a separate key from
    ''' ELEMENT_DEFAULT_DATA read by PercentOfDefaultDataElement.
    ''' </summary>
    Friend Shared ReadOnly Property DefaultElement() As Object
        Get
            ' Reading this before any form exists is fine, because the property is Shared and
            ' touches no instance state.
            Return My.Resources.PowerPanels.ELEMENT_DEFAULT
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the Contribution resource.
    ''' </summary>
    ''' <value> Resource "Contribution" </value>
    Friend Shared ReadOnly Property ContributionElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_CONTRIBUTION
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the Simulation Source resource.
    ''' </summary>
    ''' <value> Resource "Simulation source" </value>
    Friend Shared ReadOnly Property SimulationSourceElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_SIMULATION_SOURCE
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the Percent Of Default Data resource.
    ''' </summary>
    ''' <value> Resource "Percent Of Default Data" </value>
    Friend Shared ReadOnly Property PercentOfDefaultDataElement() As Object
        Get
            ' The key is ELEMENT_DEFAULT_DATA; the property name's "PercentOf" part has no
            ' counterpart in the key name.
            Return My.Resources.PowerPanels.ELEMENT_DEFAULT_DATA
        End Get
    End Property
    ''' <summary>
    ''' Property which returns the Contribtuion Data resource.
    ''' </summary>
    ''' <value> Resource "Contribution Data" </value>
    Friend Shared ReadOnly Property ContributionDataElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_CONTRIBUTION_DATA
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the Members Data resource.
    ''' </summary>
    ''' <value> Resource "Members Data" </value>
    Friend Shared ReadOnly Property MemberDataElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_MEMBERS_DATA
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the small resource.
    ''' </summary>
    ''' <value> Resource "Thumbnail" </value>
    Friend Shared ReadOnly Property SmallElement() As Object
        Get
            ' The key is ELEMENT_SMALL. Small, Medium and Large each read their own key, so their
            ' texts are independent.
            Return My.Resources.PowerPanels.ELEMENT_SMALL
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the medium resource.
    ''' </summary>
    ''' <value> Resource "Medium" </value>
    Friend Shared ReadOnly Property MediumElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_MEDIUM
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the large resource.
    ''' </summary>
    ''' <value> Resource "Large" </value>
    Friend Shared ReadOnly Property LargeElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_LARGE
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the panel orientation resource.
    ''' </summary>
    ''' <value> Resource "Orientation" </value>
    Friend Shared ReadOnly Property PanelOrientationElement() As Object
        Get
            Return My.Resources.PowerPanels.ELEMENT_ORIENTATION
        End Get
    End Property

    ''' <summary>
    ''' Property which returns the portrait resource.
    ''' </summary>
    ''' <value> Resource "Portrait" </value>
    Friend Shared ReadOnly Property PortraitElement() As Object
        Get
            ' Portrait and Landscape read separate keys from ELEMENT_ORIENTATION used by
            ' PanelOrientationElement.
            Return My.Resources.PowerPanels.ELEMENT_PORTRAIT
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the landscape resource.
    ''' </summary>
    ''' <value> Resource "Landscape" </value>
    Friend Shared ReadOnly Property LandScapeElement() As Object
        Get
            ' The property is spelled LandScapeElement. VB name lookup ignores case, so callers
            ' may write LandscapeElement.
            Return My.Resources.PowerPanels.ELEMENT_LANDSCAPE
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the margins resource.
    ''' </summary>
    ''' <value> Resource "Margins" </value>
    Friend Shared ReadOnly Property MarginalElement() As Object
        Get
            ' The property is MarginalElement, but the key is ELEMENT_MARGINS.
            Return My.Resources.PowerPanels.ELEMENT_MARGINS
        End Get
    End Property


    ''' <summary>
    ''' Returns the top margin box of the given form.
    ''' </summary>
    Friend Shared Function GetMarginsTopBox(ByVal MyForm As Object) As Object
        ' DirectCast performs no conversion. Any object that is not a PowerPanels form throws
        ' InvalidCastException here. Nothing casts to Nothing, so reading RNBMarginsTop from it
        ' then throws NullReferenceException. Callers must pass the form instance itself, not a
        ' child control or another ribbon form.
        Return DirectCast(MyForm, PowerPanels).RNBMarginsTop
    End Function

    ''' <summary>
    ''' Returns the bottom margin box of the given form.
    ''' </summary>
    Friend Shared Function GetMarginsBottomBox(ByVal MyForm As Object) As Object
        ' Same rules as GetMarginsTopBox: a non-PowerPanels argument throws InvalidCastException,
        ' Nothing ends in NullReferenceException, and the live box comes back typed as Object.
        Return DirectCast(MyForm, PowerPanels).RNBMarginsBottom
    End Function

    ''' <summary>
    ''' Returns the left margin box of the given form.
    ''' </summary>
    Friend Shared Function GetMarginsLeftBox(ByVal MyForm As Object) As Object
        ' Same rules as GetMarginsTopBox: a non-PowerPanels argument throws InvalidCastException,
        ' Nothing ends in NullReferenceException, and the live box comes back typed as Object.
        Return DirectCast(MyForm, PowerPanels).RNBMarginsLeft
    End Function

    ''' <summary>
    ''' Returns the right margin box of the given form.
    ''' </summary>
    Friend Shared Function GetMarginsRightBox(ByVal MyForm As Object) As Object
        ' Same rules as GetMarginsTopBox: a non-PowerPanels argument throws InvalidCastException,
        ' Nothing ends in NullReferenceException, and the live box comes back typed as Object.
        Return DirectCast(MyForm, PowerPanels).RNBMarginsRight
    End Function


    ''' <summary>
    ''' Property which returns the paper resource.
    ''' </summary>
    ''' <value> Resource "Paper" </value>
    Friend Shared ReadOnly Property PaperElement() As Object
        Get
            ' ELEMENT_PAPER and ELEMENT_PAGE_LAYOUT_PAPER_SIZE are separate keys, so the group
            ' caption and the size caption are edited independently.
            Return My.Resources.PowerPanels.ELEMENT_PAPER
        End Get
    End Property


    ''' <summary>
    ''' Property which returns the page layout paper size resource.
    ''' </summary>
    ''' <value> Resource "Paper size" </value>
    Friend Shared ReadOnly Property PageLayoutPaperSizeElement() As Object
        Get
            ' Like every property here, this reads the resource on each access instead of caching
            ' it, so repeated reads see the current culture.
            Return My.Resources.PowerPanels.ELEMENT_PAGE_LAYOUT_PAPER_SIZE
        End Get
    End Property


End Class
