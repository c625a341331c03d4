Imports System.Collections.Concurrent
Imports System.Collections.Generic
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs test bodies on the one thread that owns every form, as the program's own thread does.
''' </summary>
Public Module Ui
    Private ReadOnly mQueue As New BlockingCollection(Of Action)
    Private mThread As Thread

    Public Sub Run(ByVal body As Action)
        SyncLock mQueue
            If mThread Is Nothing Then
                mThread = New Thread(Sub()
                                         For Each a As Action In mQueue.GetConsumingEnumerable()
                                             a()
                                         Next
                                     End Sub)
                mThread.IsBackground = True
                mThread.SetApartmentState(ApartmentState.STA)
                mThread.Start()
            End If
        End SyncLock
        Dim failure As ExceptionDispatchInfo = Nothing
        Dim done As New ManualResetEvent(False)
        mQueue.Add(Sub()
                       Try
                           body()
                       Catch ex As Exception
                           failure = ExceptionDispatchInfo.Capture(ex)
                       Finally
                           done.Set()
                       End Try
                   End Sub)
        If Not done.WaitOne(TimeSpan.FromMinutes(1)) Then Throw New TimeoutException("UI thread did not finish")
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>
    ''' A new folder for one test's files.
    ''' </summary>
    Public Function TempDir() As String
        Dim d As String = Path.Combine(Path.GetTempPath(), "gme-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function
End Module

''' <summary>
''' One shown main window, driven through its own controls and handlers. Dialogs it opens are answered
''' from a queue, in order: a DialogResult answers a message box, a String picks that path in a file
''' dialog (Nothing cancels it). Message boxes are recorded as "caption|text".
''' </summary>
Public Class Editor
    Implements IDisposable

    Public ReadOnly Form As GoogleMapsEditor.formEditor
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly mAnswers As New Queue(Of Object)
    Private WithEvents mTimer As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        Me.Form = New GoogleMapsEditor.formEditor()
        Me.Form.Show()
        Application.DoEvents()
        Me.mTimer.Start()
    End Sub

    Public Sub Answer(ByVal ParamArray answers() As Object)
        For Each a As Object In answers
            Me.mAnswers.Enqueue(a)
        Next
    End Sub

    Public ReadOnly Property Pending() As Integer
        Get
            Return Me.mAnswers.Count
        End Get
    End Property

    Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
        For Each f As Form In Application.OpenForms
            If f.Visible AndAlso f.GetType().FullName = "System.Windows.Forms.MessageBox+MessageBoxForm" Then
                Me.Messages.Add(f.Text & "|" & CStr(GetField(f, "msgbox_text")))
                If Me.mAnswers.Count > 0 AndAlso TypeOf Me.mAnswers.Peek() Is DialogResult Then
                    f.DialogResult = CType(Me.mAnswers.Dequeue(), DialogResult)
                Else
                    f.DialogResult = DialogResult.Cancel
                End If
                Return
            End If
        Next
        For Each name As String In New String() {"OpenFileDialog1", "SaveFileDialog1"}
            Dim dialog As FileDialog = Me.Field(Of FileDialog)(name)
            Dim df As Form = CType(GetField(dialog, "form", GetType(FileDialog)), Form)
            If df IsNot Nothing AndAlso df.Visible Then
                Dim fileName As String = Nothing
                If Me.mAnswers.Count > 0 AndAlso Not TypeOf Me.mAnswers.Peek() Is DialogResult Then fileName = CStr(Me.mAnswers.Dequeue())
                Me.Messages.Add("file|" & fileName)
                ' Clicked after this tick returns, so that a message box the click opens is answered too.
                Dim button As Button = CType(GetField(dialog, If(fileName Is Nothing, "cancelButton", "openSaveButton"), GetType(FileDialog)), Button)
                CType(GetField(dialog, "fileNameComboBox", GetType(FileDialog)), ComboBox).Text = fileName
                df.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
                Return
            End If
        Next
    End Sub

    Public Shared Function GetField(ByVal target As Object, ByVal name As String, Optional ByVal type As Type = Nothing) As Object
        Dim t As Type = If(type, target.GetType())
        Do While t IsNot Nothing
            ' WithEvents fields are kept in a backing field named with a leading underscore.
            Dim f As FieldInfo = If(t.GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public),
                                    t.GetField("_" & name, BindingFlags.Instance Or BindingFlags.NonPublic))
            If f IsNot Nothing Then Return f.GetValue(target)
            t = t.BaseType
        Loop
        Throw New MissingFieldException(name)
    End Function

    ''' <summary>
    ''' A control or other member field of the form, by its designer name.
    ''' </summary>
    Public Function Field(Of T)(ByVal name As String) As T
        Return CType(GetField(Me.Form, name, GetType(GoogleMapsEditor.formEditor)), T)
    End Function

    Public Function Text(ByVal name As String) As String
        Return Me.Field(Of Control)(name).Text
    End Function

    Public Sub SetText(ByVal name As String, ByVal value As String)
        Me.Field(Of Control)(name).Text = value
    End Sub

    ''' <summary>
    ''' Clicks a menu item or a button, then lets the form handle its pending messages.
    ''' </summary>
    Public Sub Click(ByVal name As String)
        Dim o As Object = GetField(Me.Form, name, GetType(GoogleMapsEditor.formEditor))
        If TypeOf o Is MenuItem Then
            CType(o, MenuItem).PerformClick()
        Else
            ' A person brings the button's tab to the front before clicking it.
            Dim c As Control = CType(o, Button)
            Do While c IsNot Nothing
                If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
                c = c.Parent
            Loop
            CType(o, Button).PerformClick()
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Calls one of the form's own handlers or methods.
    ''' </summary>
    Public Function [Call](ByVal name As String, ByVal ParamArray args() As Object) As Object
        Dim m As MethodInfo = GetType(GoogleMapsEditor.formEditor).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
        Try
            Return m.Invoke(Me.Form, args)
        Catch ex As TargetInvocationException
            ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    Public ReadOnly Property Rows() As ListView.ListViewItemCollection
        Get
            Return Me.Field(Of ListView)("listPoints").Items
        End Get
    End Property

    ''' <summary>
    ''' The rows as "latitude,longitude" texts, in list order.
    ''' </summary>
    Public Function RowKeys() As String()
        Dim keys As New List(Of String)
        For Each item As ListViewItem In Me.Rows
            keys.Add(item.Text & "," & item.SubItems(1).Text)
        Next
        Return keys.ToArray()
    End Function

    Public Sub SelectRow(ByVal index As Integer)
        Me.Rows(index).Selected = True
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Fills the point editor and registers it with 登録・修正.
    ''' </summary>
    Public Sub Register(ByVal lat As String, ByVal lng As String, Optional ByVal name1 As String = "", Optional ByVal genre As String = "", Optional ByVal address1 As String = "")
        Me.Field(Of TabControl)("TabControl1").SelectedTab = Me.Field(Of TabPage)("tabEditor")
        Me.SetText("textboxLatitude", lat)
        Me.SetText("textboxLongitude", lng)
        Me.SetText("textboxName1", name1)
        Me.SetText("textboxGenre", genre)
        Me.SetText("textboxAddress1", address1)
        Me.Click("buttonRegist")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Me.mTimer.Stop()
        GetType(GoogleMapsEditor.formEditor).GetField("mDirtyFlag", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Me.Form, False)
        If Not Me.Form.IsDisposed Then
            Me.Form.Close()
            Me.Form.Dispose()
        End If
        Application.DoEvents()
    End Sub
End Class
