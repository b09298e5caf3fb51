''' <summary>
''' Holds values shared across the application: the window title, a paragraph of filler text, the
''' fonts folder looked up once from the registry when the module's fields are first initialized,
''' and the single cGlobal instance through which other code reaches the settings. Code that calls
''' oGlobal.Settings depends on this one shared instance.
''' </summary>
Module modGlobals
  Public Const APP_TITLE As String = "Virtual Font Folder"

  Public Const LORUM_IPSUM As String = "Lorem ipsum dolor sit amet, " &
  "consectetuer adipiscing elit. Cras nisl tellus, egestas ut, dignissim id," &
  " mattis eu, massa. Phasellus auctor volutpat nibh. Morbi viverra magna id" &
  " enim. Vestibulum sagittis arcu ut ipsum. Vestibulum ante ipsum primis in" &
  " faucibus orci luctus et ultrices posuere cubilia Curae; Pellentesque nec" &
  " neque in mauris placerat ultrices. Vestibulum ante ipsum primis in faucibus" &
  " orci luctus et ultrices posuere cubilia Curae; Praesent risus eros, iaculis" &
  " condimentum, mollis non, bibendum sit amet, nisl. Nullam sit amet nulla." &
  " Class aptent taciti sociosqu ad litora torquent per conubia nostra, per" &
  " inceptos hymenaeos. Proin ullamcorper. In cursus. Sed congue consequat" &
  " tortor. Nam in est. Mauris tempus. Praesent ullamcorper. Phasellus id sem" &
  " ut enim consequat tempus. Mauris convallis massa id mauris. Fusce at lectus. "

  Public sFontFolder As String = modGeneric.GetSystemFontsFolder
    'Global config settings for the app
    Public oGlobal As New cGlobal

End Module
