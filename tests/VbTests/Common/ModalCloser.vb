''' <summary>Closes the dialogs a call shows (message boxes, prompts), answering with a button's text, and keeps them and their captions.</summary>
Public NotInheritable Class ModalCloser
    Implements IDisposable

    ''' <summary>
    ''' A 200 ms Tick timer, which fires only while messages are pumped, such as by DoEvents or a
    ''' dialog's own modal loop.
    ''' </summary>
    Private ReadOnly m_Timer As New Timer With {.Interval = 200}
    Public Property Texts As New List(Of String)
    Public ReadOnly Property Forms As New List(Of Form)

    Public Sub New(Optional ByVal button As String = Nothing)
        AddHandler m_Timer.Tick,
            Sub()
                ' ToArray takes a snapshot because closing a form changes OpenForms during the
                ' loop.
                For Each f As Form In Application.OpenForms.Cast(Of Form)().ToArray()
                    If Not f.Modal Then Continue For
                    ' A dialog may survive several ticks, but it is recorded only once.
                    If Not Forms.Contains(f) Then Forms.Add(f) : Texts.Add(f.Text)
                    Dim b As Button = AllControls(f).OfType(Of Button).FirstOrDefault(Function(x) x.Text.Replace("&", "") = button)
                    ' When no button has the given text, or none was given, the dialog is closed
                    ' instead.
                    If b IsNot Nothing Then b.PerformClick() Else f.Close()
                Next
            End Sub
        m_Timer.Start()
    End Sub

    Private Shared Iterator Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        For Each x As Control In c.Controls
            Yield x
            For Each y As Control In AllControls(x)
                Yield y
            Next
        Next
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer stops the polling, so dialogs shown afterwards stay open.
        m_Timer.Dispose()
    End Sub
End Class
