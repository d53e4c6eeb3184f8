''' <summary>
''' Specifics which video format will be used to capture video.
''' </summary>
''' <remarks></remarks>
Public Enum VideoFileType As Short
  ''' <summary>
  ''' Unkonw, do not know which much smart one will be used. 
  ''' </summary>
  ''' <remarks></remarks>
  Unknown = 0

  ''' <summary>
  ''' AVI Video file format. 
  ''' </summary>
  ''' <remarks></remarks>
  AviFile = 1

  ''' <summary>
  ''' WMV Stream file format. Prefer streaming media format. (WMV9 first, WM8 second, WM7 third)
  ''' </summary>
  ''' <remarks></remarks>
  WmvFile = 2
End Enum
