Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Closes the modal dialogs that the code under test shows, recording the text of each.
''' </summary>
Friend Class ModalDialogs
    Implements IDisposable

    ''' <summary>
    ''' One entry per modal dialog closed, in the order they were closed; each entry is the title,
    ''' any message and the control texts, joined by line feeds.
    ''' </summary>
    Friend ReadOnly Texts As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread only while messages are pumped, and a modal
    ''' dialog's own message loop pumps them, so the tick fires while the code under test waits on
    ''' the dialog.
    ''' </summary>
    Private WithEvents Poll As New Timer With {.Interval = 50}

    Friend Sub New()
        Poll.Start()
    End Sub

    Private Sub Poll_Tick(sender As Object, e As EventArgs) Handles Poll.Tick
        ' ToList takes a copy first, because Close removes the form from OpenForms during the
        ' loop.
        For Each Dialog As Form In Application.OpenForms.Cast(Of Form).ToList
            If Not Dialog.Modal Then Continue For
            Texts.Add(DialogText(Dialog))
            ' The dialog returns what its default button would; without an accept button it
            ' returns OK.
            Dialog.DialogResult = If(Dialog.AcceptButton IsNot Nothing, Dialog.AcceptButton.DialogResult, DialogResult.OK)
            Dialog.Close()
        Next
    End Sub

    ''' <summary>
    ''' The title, a message box's message, and the text and list items of the controls.
    ''' </summary>
    Private Shared Function DialogText(ByVal Dialog As Form) As String
        Dim Parts As New List(Of String) From {Dialog.Text}
        ' The private field is read by reflection; a form without it adds only its title and
        ' controls.
        Dim Message As FieldInfo = Dialog.GetType.GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
        If Message IsNot Nothing Then Parts.Add(CStr(Message.GetValue(Dialog)))
        AddControlText(Dialog, Parts)
        Return String.Join(vbLf, Parts)
    End Function

    Private Shared Sub AddControlText(ByVal Parent As Control, ByVal Parts As List(Of String))
        For Each Child As Control In Parent.Controls
            If Child.Text <> "" Then Parts.Add(Child.Text)
            If TypeOf Child Is ListBox Then Parts.AddRange(CType(Child, ListBox).Items.Cast(Of Object).Select(Function(i) i.ToString))
            ' Recursion reaches controls inside containers, adding their text depth first after
            ' their parent's.
            AddControlText(Child, Parts)
        Next
    End Sub

    Friend ReadOnly Property AllText As String
        Get
            Return String.Join(vbLf, Texts)
        End Get
    End Property

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stopping before disposing ends the ticks, so no dialog shown later is closed or
        ' recorded.
        Poll.Stop()
        Poll.Dispose()
    End Sub
End Class
