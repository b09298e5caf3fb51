' Stores a form's bounds in the application settings as one comma-separated string, and later puts
' the form back at those bounds, clipped to the primary screen's working area. Both procedures
' reach the settings through oGlobal.Settings, keyed by the SettingKey the caller passes.
Imports Microsoft.Win32
Module SettingsUtility

  Public Sub SaveWindowLocation(ByVal pForm As System.Windows.Forms.Form, ByVal pSettingKey As SettingKey)
    Dim sSetting As String
    ' A form at 100,50 sized 800x600 is stored as "100,50,800,600", the order
    ' RestoreWindowLocation reads back.
    sSetting = String.Format("{0},{1},{2},{3}", pForm.Bounds.X, _
                             pForm.Bounds.Y, _
                             pForm.Bounds.Width, _
                             pForm.Bounds.Height)
    oGlobal.Settings.SetValue(pSettingKey, sSetting)
  End Sub

    Public Sub RestoreWindowLocation(ByVal pForm As System.Windows.Forms.Form, ByVal pSettingKey As SettingKey)
        Dim vBounds() As String
        Dim rect As Drawing.Rectangle

        Try
            vBounds = oGlobal.Settings.GetString(pSettingKey).Split(",")
            ' An unset key gives an empty string, which splits into one part, so the form's start
            ' position is left as it was.
            If vBounds.Length = 4 Then

                rect = New Drawing.Rectangle(CInt(vBounds(0)), CInt(vBounds(1)), CInt(vBounds(2)), CInt(vBounds(3)))

                ' The resultant rectangle consists of the intersection of the
                ' two rectangles. If the rectangles do not intersect, 
                ' an empty rectangle (the Empty property) is returned.
                rect = Rectangle.Intersect(Screen.PrimaryScreen.WorkingArea, rect)

                ' A saved window wholly off the working area intersects to an empty rectangle and
                ' is not applied. A partly visible one is shrunk to its visible part.
                If rect.Width > 0 And rect.Height > 0 Then
                    pForm.StartPosition = FormStartPosition.Manual
                    pForm.SetBounds(rect.Left, rect.Top, rect.Width, rect.Height)
                End If
            End If
        Catch ex As Exception
            ' A part that CInt cannot convert lands here, and the form falls back to the default
            ' Windows placement.
            pForm.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        End Try

    End Sub
End Module
