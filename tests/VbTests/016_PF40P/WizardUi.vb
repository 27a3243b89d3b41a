Imports System.ComponentModel
Imports System.Reflection

''' <summary>Drives a TreeWizardForm as a user would: shows a page, enters a value, presses a button.</summary>
Public Module WizardUi
    ''' <summary>Shows the wizard's page of type T and returns its control of that name.</summary>
    Public Function Show(Of T As SylaTec.WizardPage)(ByVal w As SylaTec.TreeWizardForm, ByVal control As String) As Object
        Dim page As T = w.Pages.OfType(Of T)().First()
        w.SetCurrentPage(page)
        Application.DoEvents()
        Return page.Controls.Find(control, True)(0)
    End Function

    ''' <summary>Types the text into a box and leaves it, which commits the entry.</summary>
    Public Sub Enter(ByVal box As Control, ByVal text As String)
        box.Text = text
        GetType(Control).GetMethod("OnValidating", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {New CancelEventArgs()})
    End Sub

    Public Sub Press(ByVal f As Form, ByVal text As String)
        Find(f, text).PerformClick()
        Application.DoEvents()
    End Sub

    Private Function Find(ByVal c As Control, ByVal text As String) As Button
        For Each x As Control In c.Controls
            If TypeOf x Is Button AndAlso x.Text.Replace("&", "") = text Then Return x
            Dim b As Button = Find(x, text)
            If b IsNot Nothing Then Return b
        Next
        Return Nothing
    End Function
End Module
