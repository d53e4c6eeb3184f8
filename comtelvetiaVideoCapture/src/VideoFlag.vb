''' <summary>
''' Specifics if a video attribute can be adjust automatically or by manual.
''' </summary>
''' <remarks></remarks>
Public Enum VideoFlag As Short
  ''' <summary>
  ''' This attribute is automatically adjusted by video capture device.
  ''' </summary>
  ''' <remarks></remarks>
  vfAuto = &H1

  ''' <summary>
  ''' This attribute is manual adjusted. 
  ''' </summary>
  ''' <remarks></remarks>
  vfManual = &H2
End Enum
