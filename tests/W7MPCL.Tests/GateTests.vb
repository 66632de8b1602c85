Imports System.Globalization
Imports W7MPCL

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Jobs 1, 2 and 19: the trial and password gate, run as a caller runs it, with the login dialog
''' answered from a timer.
''' </summary>
Public Class GateTests
    Private Const StateKey As String = "Software\Microsoft\Windows NT\CurrentVersion\Windows"

    ''' <summary>
    ''' Answers each login dialog shown while it is alive, and closes and counts each error
    ''' message. Two timers, as a timer does not tick again while its handler waits on a message.
    ''' </summary>
    Private Class DialogAnswerer
        Implements IDisposable
        Public LoginsAnswered, ErrorsShown As Integer
        Private ReadOnly loginTicker As New Timer With {.Interval = 100}
        Private ReadOnly messageTicker As New Timer With {.Interval = 100}

        Public Sub New(ByVal answer As Action(Of Form))
            AddHandler loginTicker.Tick, Sub()
                                             Dim login As Form = OpenForm(Function(f) f.Name = "frmLogin" AndAlso f.Visible)
                                             If login Is Nothing Then Return
                                             LoginsAnswered += 1
                                             answer(login)
                                         End Sub
            AddHandler messageTicker.Tick, Sub()
                                               Dim message As Form = OpenForm(Function(f) f.GetType().Name = "MessageBoxForm")
                                               If message Is Nothing Then Return
                                               ErrorsShown += 1
                                               message.Close()
                                           End Sub
            loginTicker.Start()
            messageTicker.Start()
        End Sub

        Private Shared Function OpenForm(ByVal match As Func(Of Form, Boolean)) As Form
            Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(match)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            loginTicker.Dispose()
            messageTicker.Dispose()
        End Sub
    End Class

    Private Shared Sub TypeAndClick(ByVal login As Form, ByVal password As String, ByVal buttonName As String)
        login.Controls.Find("txtXPassword", True)(0).Text = password
        CType(login.Controls.Find(buttonName, True)(0), Button).PerformClick()
    End Sub

    Private Shared Sub SetState(ByVal firstUseDaysAgo As Integer, ByVal password As String)
        Registry.CurrentUser.DeleteSubKeyTree(StateKey, False)
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(StateKey)
            If firstUseDaysAgo >= 0 Then key.SetValue("ENW7MThreadingNum", Date.Today.AddDays(-firstUseDaysAgo).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
            If password <> "" Then key.SetValue("ENW7MPWD", password)
        End Using
    End Sub

    <Fact>
    Public Sub FreshStateIsTrialShownInTitleAndPasses()
        SetState(-1, "")
        Using caller As New Form With {.Text = "Caller"}
            Assert.True(RegisterPWDOK.RegisteredAndPasswordOK(caller))
            Assert.Equal("Caller (Trial version)", caller.Text)
        End Using
    End Sub

    <Fact>
    Public Sub TrialLastsTrialDaysThenExpiresForGoodWithoutDialog()
        SetState(TrialDays.GetTrialDays() - 1, "secret")
        Using answerer As New DialogAnswerer(Sub(login) TypeAndClick(login, "secret", "btnOK")), caller As New Form
            Assert.True(RegisterPWDOK.RegisteredAndPasswordOK(caller))
            SetState(TrialDays.GetTrialDays(), "secret")
            Assert.False(RegisterPWDOK.RegisteredAndPasswordOK(caller))
            ' The recorded expiry holds even when the first use is moved forward again.
            Registry.CurrentUser.CreateSubKey(StateKey).SetValue("ENW7MThreadingNum", Date.Today.ToString("yyyy-MM-dd", CultureInfo.InvariantCulture))
            Assert.False(RegisterPWDOK.RegisteredAndPasswordOK(caller))
            Assert.Equal(1, answerer.LoginsAnswered)
        End Using
    End Sub

    ''' <summary>
    ''' A wrong password refuses after its third error message; Exit refuses with none, even with
    ''' the right password typed.
    ''' </summary>
    <Theory>
    <InlineData("guess", "btnOK", 3)>
    <InlineData("secret", "btnExit", 0)>
    Public Sub WrongPasswordThreeTimesOrExitRefuses(ByVal password As String, ByVal buttonName As String, ByVal errors As Integer)
        SetState(0, "secret")
        Using answerer As New DialogAnswerer(Sub(login) TypeAndClick(login, password, buttonName)), caller As New Form
            Assert.False(RegisterPWDOK.RegisteredAndPasswordOK(caller))
            Assert.Equal(errors, answerer.ErrorsShown)
        End Using
    End Sub

    <Fact>
    Public Sub ProductVersionIsTheAssemblysFirstThreeParts()
        Assert.Equal("Version 1.0.0", SoftwareInfo.ProductVersion)
    End Sub
End Class
