' Gates application start-up behind a per-user single-instance check and a license activation,
' then launches the main form at a tier derived from the activation data. Main takes a named
' mutex, configures SwActivation, loads or prompts for activation data, validates trial expiry
' through ChecktheKeyData, maps ProductFeatures to a LicenseEnum and hands that to Start. The
' module field mvarKeyActivationData is shared state: Main, ChecktheKeyData and Activate all
' overwrite it after every activation, and the KeyActivationData property and IsActivated read it
' without re-querying SwActivation.
Imports System.Threading
Imports Lormetro.Client
Imports Lormetro.Core
Imports Cydalio.Common.Constants
Imports Cydalio.Common

Module ModuleMain

    ''' <summary>
    ''' Held as a module field so the mutex stays owned by this process for the whole run; releasing
    ''' or collecting it would let a second instance start.
    ''' </summary>
    Private mvarMutex As Object
    ''' <summary>
    ''' Stays Nothing until Main or Activate loads data from SwActivation, and is replaced after
    ''' each activation attempt.
    ''' </summary>
    Private mvarKeyActivationData As Object

    ''' <summary>
    ''' Returns the cached data cast to KeyActivationData, or Nothing if no data has been loaded
    ''' yet.
    ''' </summary>
    Friend ReadOnly Property KeyActivationData() As KeyActivationData
        Get
            Return CType(mvarKeyActivationData, KeyActivationData)
        End Get
    End Property

    <STAThread()>
    Public Sub Main(MyCmdArgs As String())
        Dim CreatedNew As Boolean
        Dim MyMessage As String
        Dim IsValid As Boolean
        Dim Key As String
        Dim MyLicenseEnum As LicenseEnum

        '1.Allow only one instance per user
        mvarMutex = New Mutex(True, Environment.UserName, CreatedNew)
        ' The mutex is named after the current user, so CreatedNew is False only when another
        ' process for the same user name already holds it, and this instance quits before any
        ' activation work.
        If Not CreatedNew Then
            MessageBox.Show("Another Instance of PowerPanels is already running.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        ' Both settings are assigned before the first use of SwActivation.Instance in this module.
        SwActivation.PublicKey = "<DSAKeyValue>YOUR_LICENSE_PUBLIC_KEY</DSAKeyValue>"
        SwActivation.ProductName = "PowerPanels"

        '2.Check the key data
        IsValid = False
        Try
            mvarKeyActivationData = SwActivation.Instance.GetActivationData()
            ' Nothing means no activation is stored yet, so the user is prompted for a serial key
            ' before anything else can be checked.
            If mvarKeyActivationData Is Nothing Then
                Key = String.Empty
                Using MyDialog As New DialogActivation
                    MyDialog.ShowDialog()
                    If MyDialog.DialogOk Then
                        Key = MyDialog.SerialKey
                    End If
                End Using
                ' An empty key covers both a cancelled dialog and a blank entry; either one ends
                ' start-up.
                If String.IsNullOrEmpty(Key) Then
                    Dim EmptyKeyMessage As String = "Need to activate PowerPanels."
                    EmptyKeyMessage += vbCrLf
                    EmptyKeyMessage += "Key cannot be empty."
                    MessageBox.Show(EmptyKeyMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return
                End If
                ' The data is read again after Activate so that validation runs on the newly
                ' activated key rather than the missing one.
                SwActivation.Instance.Activate(Key)
                mvarKeyActivationData = SwActivation.Instance.GetActivationData()
                IsValid = ChecktheKeyData(mvarKeyActivationData)
            Else
                IsValid = ChecktheKeyData(mvarKeyActivationData)
            End If
        Catch ex As Exception
            Dim ErrorMessage As String = "Need to activate PowerPanels."
            If Not String.IsNullOrEmpty(ex.Message) Then
                ErrorMessage += vbCrLf
                ErrorMessage += ex.Message
            End If
            If Not String.IsNullOrEmpty(ex.StackTrace) Then
                ErrorMessage += vbCrLf
                ErrorMessage += ex.StackTrace
            End If
            MessageBox.Show(ErrorMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            IsValid = False
            Return
        End Try

        If Not IsValid Then
            MyMessage = "Need to activate PowerPanels."
            MyMessage += vbCrLf
            MyMessage += "You do not have a valid key."
            MessageBox.Show(MyMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        '3.Assign the key
        Try
            ' Professional is the fallback for any ProductFeatures value outside 1 to 4; for
            ' example, ProductFeatures 3 yields Premium and 0 stays Professional.
            MyLicenseEnum = LicenseEnum.ClearView_Professional
            Select Case CType(mvarKeyActivationData, KeyActivationData).ProductFeatures
                Case 1
                    ' For feature value 1 the tier depends on IsTrial: a non-trial key gives
                    ' Professional_Trial, and a trial key keeps the Professional default.
                    If Not CType(mvarKeyActivationData, KeyActivationData).IsTrial Then
                        MyLicenseEnum = LicenseEnum.ClearView_Professional_Trial
                    End If
                Case 2
                    MyLicenseEnum = LicenseEnum.ClearView_Premium_Trial
                Case 3
                    MyLicenseEnum = LicenseEnum.ClearView_Premium
                Case 4
                    MyLicenseEnum = LicenseEnum.ClearView_Starter
            End Select
            ' Runs just before the main form is created, so that form is drawn with visual styles.
            Application.EnableVisualStyles()
            Application.DoEvents()
            Start(MyCmdArgs, MyLicenseEnum)
            ' Keeps the mutex object reachable until Start returns, which happens only after
            ' Application.Run exits.
            GC.KeepAlive(mvarMutex)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Casts the arguments back to a string array for CreateInstance; a Nothing result from
    ''' CreateInstance ends the program without running a message loop.
    ''' </summary>
    Private Sub Start(MyCmdArgs As Object, Optional MyLicenseEnum As LicenseEnum = LicenseEnum.ClearView_Professional)
        Dim F As PowerPanels
        'Create Instance of Main Form
        F = PowerPanels.CreateInstance(CType(MyCmdArgs, String()), MyLicenseEnum)
        If F Is Nothing Then Return
        Application.Run(F)
    End Sub

    ''' <summary>
    ''' Returns True for a non-trial key or an unexpired trial. For an expired trial it prompts for
    ''' a new key and activates it, updating mvarKeyActivationData, but every path through that
    ''' branch returns False.
    ''' </summary>
    Private Function ChecktheKeyData(MyKeyData As Object) As Boolean
        Dim IsValid As Boolean
        Dim Key As String
        Dim MyMessage As String
        Dim Message As String
        Dim DT1 As DateTime
        Dim IsTrial As Boolean
        Dim IsExpired As Boolean

        IsTrial = CType(MyKeyData, KeyActivationData).IsTrial
        If IsTrial Then
            '.Check the expiration date of Trial
            DT1 = Now
            ' Expired only when today's local date is strictly after ValidToDateUtc; for a
            ' ValidToDateUtc of the 10th at midnight, the 10th compares equal and is still valid,
            ' and the 11th is expired.
            IsExpired = DateTime.Compare(DT1.Date, CType(MyKeyData, KeyActivationData).ValidToDateUtc) > 0
            If IsExpired Then
                Key = String.Empty
                Using MyDialog As New DialogActivation
                    MyDialog.ShowDialog()
                    If MyDialog.DialogOk Then
                        Key = MyDialog.SerialKey
                    End If
                End Using

                ' A cancelled or blank dialog on an expired trial returns False without calling
                ' Activate.
                If String.IsNullOrEmpty(Key) Then
                    MyMessage = "Need to activate PowerPanels."
                    MyMessage += vbCrLf
                    MyMessage += "Your trial key period has expired."
                    MyMessage += vbCrLf
                    MyMessage += "Key cannot be empty."
                    MessageBox.Show(MyMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    IsValid = False
                    Return IsValid
                End If

                Try
                    SwActivation.Instance.Activate(Key)
                    mvarKeyActivationData = SwActivation.Instance.GetActivationData()
                    ' A key that activates but is still a trial cannot replace an expired trial,
                    ' so it is rejected with its own message.
                    IsTrial = CType(mvarKeyActivationData, KeyActivationData).IsTrial
                    If IsTrial Then
                        Message = "Need to activate PowerPanels."
                        Message += vbCrLf
                        Message += "Your trial key period has expired."
                        Message += vbCrLf
                        Message += "Please enter the purchased key."
                        MessageBox.Show(Message, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        IsValid = False
                        Return IsValid
                    End If
                Catch ex As Exception
                    Dim ErrorMessage As String = "Need to activate PowerPanels."
                    ErrorMessage += vbCrLf
                    ErrorMessage += "Your trial key period has expired."
                    ErrorMessage += vbCrLf
                    If Not String.IsNullOrEmpty(ex.Message) Then
                        ErrorMessage += vbCrLf
                        ErrorMessage += ex.Message
                    End If
                    If Not String.IsNullOrEmpty(ex.StackTrace) Then
                        ErrorMessage += vbCrLf
                        ErrorMessage += ex.StackTrace
                    End If
                    MessageBox.Show(ErrorMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    IsValid = False
                    Return IsValid
                End Try
                IsValid = False
            Else
                IsValid = True
            End If
        Else
            IsValid = True
        End If
        Return IsValid
    End Function

    ''' <summary>
    ''' Lets the user enter a key while the application is running; returns True when the stored or
    ''' newly activated data is not a trial, and False otherwise.
    ''' </summary>
    Public Function Activate() As Boolean
        Dim IsValid As Boolean
        Dim Key As String
        Dim HasValidKey As Boolean
        Dim IsTrial As Boolean
        Dim IsExpired As Boolean
        Dim DT1 As DateTime
        Dim DT2 As DateTime
        Dim DTS2 As TimeSpan
        Dim TDay As Integer
        Dim MyMessage As String
        Dim MyExitMessage As String
        Dim DR As Integer
        Dim Message As String
        Dim ExitMessage As String

        '.Check if it already has a valid key
        Try
            mvarKeyActivationData = SwActivation.Instance.GetActivationData()
            ' If no activation data exists, IsTrial is read from Nothing and throws; the empty
            ' catch swallows that so the user still gets the key dialog.
            HasValidKey = Not CType(mvarKeyActivationData, KeyActivationData).IsTrial
            If HasValidKey Then
                MessageBox.Show("You have a valid key.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                IsValid = True
                Return IsValid
            End If
        Catch ex As Exception
        End Try

        Key = String.Empty
        Using MyDialog As New DialogActivation
            MyDialog.ShowDialog()
            If MyDialog.DialogOk Then
                Key = MyDialog.SerialKey
            End If
        End Using

        ' With no key entered, the current stored data decides the result instead of a new
        ' activation.
        If String.IsNullOrEmpty(Key) Then
            Try
                mvarKeyActivationData = SwActivation.Instance.GetActivationData()
                IsTrial = CType(mvarKeyActivationData, KeyActivationData).IsTrial
                If IsTrial Then
                    '.Check the expiration date of Trial
                    DT1 = Now
                    ' Uses the same rule as ChecktheKeyData: the trial is expired only when
                    ' today's date is past ValidToDateUtc.
                    IsExpired = DateTime.Compare(DT1.Date, CType(mvarKeyActivationData, KeyActivationData).ValidToDateUtc) > 0
                    If IsExpired Then
                        MyExitMessage = "PowerPanels activation failed."
                        MyExitMessage += "Application will close now"
                        MessageBox.Show(MyExitMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        ' Application.Exit asks the message loop to close the open forms but
                        ' returns here, so the method still finishes and returns False.
                        Application.Exit()
                        IsValid = False
                    Else
                        DT1 = Now
                        DT2 = DT1.Date
                        DTS2 = DT2.Subtract(CType(mvarKeyActivationData, KeyActivationData).ValidToDateUtc)
                        TDay = DTS2.Days
                        MyMessage = "PowerPanels activation failed."
                        MyMessage = MyMessage & "You have " & TDay.ToString() & " days left"
                        MessageBox.Show("PowerPanels activation failed", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        IsValid = False
                    End If
                Else
                    ' No key was entered, but the stored data is already non-trial, so this path
                    ' counts as success.
                    MessageBox.Show("You have a valid key.", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    IsValid = True
                End If
            Catch ex As Exception
                Dim ErrorMessage As String = "Need to activate PowerPanels."
                If Not String.IsNullOrEmpty(ex.Message) Then
                    ErrorMessage += vbCrLf
                    ErrorMessage += ex.Message
                End If
                If Not String.IsNullOrEmpty(ex.StackTrace) Then
                    ErrorMessage += vbCrLf
                    ErrorMessage += ex.StackTrace
                Else
                    ErrorMessage = ex.Message
                End If
                MessageBox.Show(ErrorMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                IsValid = False
                Return IsValid
            End Try
        Else
            Try
                ' Activate can throw for a rejected key; the catch below turns that into a message
                ' and a False result.
                SwActivation.Instance.Activate(Key)
                mvarKeyActivationData = SwActivation.Instance.GetActivationData()
                IsTrial = CType(mvarKeyActivationData, KeyActivationData).IsTrial
                ' A key that activates as a trial is still reported as a failed activation,
                ' whether or not it has expired.
                If IsTrial Then
                    '.Check the expiration date of Trial
                    DT2 = Now
                    IsExpired = DateTime.Compare(DT2.Date, CType(mvarKeyActivationData, KeyActivationData).ValidToDateUtc) > 0
                    If IsExpired Then
                        ExitMessage = "PowerPanels activation failed."
                        ExitMessage += "Application will close now"
                        MessageBox.Show(ExitMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        Application.Exit()
                        IsValid = False
                    Else
                        DT2 = Now
                        DT1 = DT2.Date
                        DTS2 = DT1.Subtract(CType(mvarKeyActivationData, KeyActivationData).ValidToDateUtc)
                        DR = DTS2.Days
                        Message = "PowerPanels activation failed."
                        Message = Message & "You have " & DR.ToString() & " days left"
                        MessageBox.Show("PowerPanels activation failed", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        IsValid = False
                    End If
                Else
                    ' Only a key whose activation data is not a trial reaches this success branch.
                    MessageBox.Show("Activated PowerPanels successfully", "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    IsValid = True
                End If
            Catch ex As Exception
                Dim ErrorMessage As String = String.Empty
                If Not String.IsNullOrEmpty(ex.Message) Then
                    ErrorMessage += vbCrLf
                    ErrorMessage += ex.Message
                End If
                If Not String.IsNullOrEmpty(ex.StackTrace) Then
                    ErrorMessage += vbCrLf
                    ErrorMessage += ex.StackTrace
                Else
                    ErrorMessage = ex.Message
                End If
                MessageBox.Show(ErrorMessage, "PowerPanels", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                IsValid = False
                Return IsValid
            End Try
        End If
        Return IsValid
    End Function

    ''' <summary>
    ''' Reads only the cached data, so it reflects the latest load by Main or Activate; it is False
    ''' before any data is loaded or while the key is a trial.
    ''' </summary>
    Public Function IsActivated() As Boolean
        Dim IsValid As Boolean
        Dim NeedActivation As Boolean
        NeedActivation = (KeyActivationData Is Nothing)
        If NeedActivation Then
            IsValid = False
        Else
            IsValid = Not KeyActivationData.IsTrial
        End If
        Return IsValid
    End Function

End Module
