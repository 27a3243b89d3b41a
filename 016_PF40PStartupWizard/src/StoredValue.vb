' Takes a snapshot of one drive parameter's engineering-value string, name and unit when
' constructed, and later compares that snapshot with a freshly refreshed cached value to build a
' one-line change summary. The constructor must run before any changes are made, because its
' snapshot is the baseline, and CreateUpdatedString reads through the wizard's cache, refreshing
' it as it does so.
Imports SylaTec

Public Class StoredValue
   Public savedParameter As Integer
   Public savedParameterName, savedParameterUnit, savedValue As String

   Protected theWizard As SylaTec.TreeWizardForm
   Protected theDeviceAccessObj As ZenmeTro.DeviceAccess
   Protected portNumber As Integer = 0

   Public Sub New(ByVal parameter As Integer, _
                  ByVal portNumber As Integer, _
                  ByRef Wizard As TreeWizardForm, _
                  ByRef DeviceAccessObj As ZenmeTro.DeviceAccess)

      savedParameter = parameter
      Me.portNumber = portNumber
      theWizard = Wizard
      theDeviceAccessObj = DeviceAccessObj

      ' The baseline string comes straight from the device, but the later check compares it for
      ' exact equality with the cache's engineering string, so an unchanged value only matches if
      ' both are formatted identically.
      theDeviceAccessObj.GetParameterEngineerValueString(portNumber, savedParameter, savedValue)

      Dim cachedParameter As SylaTec.CachedParameter = theWizard.GetCachedParameter(portNumber, savedParameter)

      ' Trimming means a name made only of blanks has length zero and is treated as absent.
      savedParameterName = cachedParameter.pi.strName.Trim()
      savedParameterUnit = cachedParameter.pi.strUnit.Trim()

   End Sub

   Public Function CreateUpdatedString() As String
      Dim updatedValueString As String
      Dim retString As String

      ' See if the value has changed.
      updatedValueString = theWizard.RefreshAndGetCachedParameter(portNumber, savedParameter).piEng.strEngValue

      retString = ""

      ' If no change return
      If updatedValueString = savedValue Then
         ' An unchanged value yields an empty string rather than Nothing.
         Return retString
      End If
      ' See if a name is found
      If savedParameterName.Length > 0 Then

         If savedParameterUnit.Length > 0 Then
            retString = String.Format(My.Resources.StoredValue.SavedParameterUnit, _
                                     savedParameter, savedParameterName, _
                                     savedValue, updatedValueString, _
                                     savedParameterUnit) & System.Environment.NewLine
         Else
            retString = String.Format(My.Resources.StoredValue.SavedParameter, _
                                     savedParameter, savedParameterName, _
                                     savedValue, updatedValueString) _
                                     & System.Environment.NewLine
         End If

      End If
      ' A changed parameter whose name is empty also returns an empty string, so it is left out of
      ' the summary.
      Return retString

   End Function
End Class
