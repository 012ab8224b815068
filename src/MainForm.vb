''' <summary>
''' Drives the external pcltoimage.dll from one button click to render the same three PCL input
''' files three times: as an LZW TIFF, a G4 TIFF and a quality-75 JPEG. Each run follows one call
''' order. oakBegin returns a session handle, oakSetOption calls set the output, resolution,
''' encoding and inputs on that handle, oakExport runs the job, and oakEnd closes the session. A
''' zero handle skips that run entirely. The constants supply the option codes and the numeric
''' arguments those codes take.
''' </summary>
Public Class MainForm

  
#Region " PcltoimgActiveX Constants  "

  ''' <summary>
  ''' Option codes go in the code argument of oakSetOption, and the groups below are the values
  ''' those codes take.
  ''' </summary>
  Const OAK_Set_Output = 2101  ' Set Output Image
  Const OAK_Set_Input = 2102 ' Set Input File
  Const OAK_Set_DPI = 2103 ' Set Output DPI  resolution
  Const OAK_Set_ColorDepth = 2104

  ' Seting Quality
  Const OAK_Set_Compression = 2108 ' Set Compression
  Const OAK_Set_Quality = 2109 ' Set Quality

  ' Output Image File Foramt 
  Const OAK_FILE_TIF = 105
  ''' <summary>
  ''' File format values are passed as nPara1 of OAK_Set_Output, with the output file name in
  ''' sPara1.
  ''' </summary>
  Const OAK_FILE_JPG = 106
  Const OAK_FILE_BMP = 107
  Const OAK_FILE_GIF = 108
  Const OAK_FILE_PCX = 109
  Const OAK_FILE_PNG = 110

  Const OAK_FILE_EMF = 111
  Const OAK_FILE_WMF = 112

  ' Compression   Method
  '  or  non compression method
  Const OAK_COMPRESSION_NONE = 1
  ''' <summary>
  ''' Compression values are passed as nPara1 of OAK_Set_Compression.
  ''' </summary>
  Const OAK_COMPRESSION_RLE = 2
  Const OAK_COMPRESSION_G3 = 3
  Const OAK_COMPRESSION_G4 = 4
  Const OAK_COMPRESSION_LZW = 5
  Const OAK_COMPRESSION_JPEG = 6
  Const OAK_COMPRESSION_PACKBITS = 7

  '  Converting pcl to image with different color depth


  Const oak_color_1 = 1
  ''' <summary>
  ''' Depth values are passed as nPara1 of OAK_Set_ColorDepth, and the 8-bit grey variant uses 7 so
  ''' it stays distinct from 8-bit colour.
  ''' </summary>
  Const oak_color_4 = 4
  Const oak_color_8_g = 7
  Const oak_color_8 = 8
  Const oak_color_24 = 24

#End Region

#Region " API Declarations "

#Region "PcltoimgActiveX  functions Declarations"

  Private Declare Ansi Function oakBegin Lib "pcltoimage.dll" Alias "_oakBegin@0" () As Integer

  Private Declare Ansi Sub oakEnd Lib "pcltoimage.dll" Alias "_oakEnd@4" (ByVal id As Integer)

  Private Declare Ansi Function oakExport Lib "pcltoimage.dll" Alias "_oakExport@4" (ByVal id As Integer) As Integer

  Private Declare Ansi Function oakSetOption Lib "pcltoimage.dll" Alias "_oakSetOption@24" (ByVal id As Integer, ByVal code As Integer, ByVal nPara1 As Integer, ByVal nPara2 As Integer, ByVal sPara1 As String, ByVal sPara2 As String) As Integer

  Private Declare Ansi Function oakGetOption Lib "pcltoimage.dll" Alias "_oakGetOption@24" (ByVal id As Integer, ByVal code As Integer, ByVal nPara1 As Integer, ByVal nPara2 As Integer, ByVal sPara1 As String, ByVal sPara2 As String) As Integer

#End Region 'PcltoimgActiveX  functions Declarations

#End Region ' API Declarations

  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()

  End Sub

#Region " Sample Codes "

  Private Sub btnDemo1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDemo1.Click

    'Sample1: export to tiff with lzw compression
    Dim ID As Integer
    Dim nCompression As Integer
    Dim fileName As String
    Dim res_x As Integer
    Dim res_y As Integer

    ID = oakBegin()

    ' A nonzero handle converts to True, so if oakBegin returns 0 this run skips configuration,
    ' export and oakEnd.
    If ID Then

      nCompression = 0
      fileName = "lzw.tif"

      oakSetOption(ID, OAK_Set_Output, OAK_FILE_TIF, nCompression, fileName, 0)

      res_x = 150
      res_y = 150

      oakSetOption(ID, OAK_Set_DPI, res_x, res_y, 0, 0)
      nCompression = OAK_COMPRESSION_LZW

      oakSetOption(ID, OAK_Set_Compression, nCompression, 0, 0, 0)
      ' Each input file is sent in its own OAK_Set_Input call, and the paths are relative to the
      ' process's current directory.
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test1.pcl", 0)
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test2.pcl", 0)
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test3.pcl", 0)
      oakExport(ID)
      ' oakEnd comes after oakExport, and the handle is not used again; the next sample gets a
      ' fresh one from oakBegin.
      oakEnd(ID)

    End If

    'Sample2: export to multipage tiff with g4 compression
    ID = oakBegin()

    If ID Then

      nCompression = -1
      fileName = "MultiPage_g4.tif"

      oakSetOption(ID, OAK_Set_Output, OAK_FILE_TIF, nCompression, fileName, 0)

      res_x = 150
      res_y = 150

      oakSetOption(ID, OAK_Set_DPI, res_x, res_y, 0, 0)
      ' G4 is a bilevel fax encoding, so 1-bit depth is set before G4 is selected.
      oakSetOption(ID, OAK_Set_ColorDepth, oak_color_1, 0, 0, 0)
      nCompression = OAK_COMPRESSION_G4

      oakSetOption(ID, OAK_Set_Compression, nCompression, 0, 0, 0)
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test1.pcl", 0)
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test2.pcl", 0)
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test3.pcl", 0)
      oakExport(ID)
      oakEnd(ID)

    End If

    'Sample3: export to jpeg ,75% quality
    ID = oakBegin()

    If ID Then

    
      fileName = "output.jpg"

      oakSetOption(ID, OAK_Set_Output, OAK_FILE_JPG, 0, fileName, 0)

      res_x = 150
      res_y = 150

      oakSetOption(ID, OAK_Set_DPI, res_x, res_y, 0, 0)
      oakSetOption(ID, OAK_Set_Quality, 75, 0, 0, 0)
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test1.pcl", 0)
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test2.pcl", 0)
      oakSetOption(ID, OAK_Set_Input, 0, 0, "./pcl_files/test3.pcl", 0)
      oakExport(ID)
      oakEnd(ID)

    End If

  End Sub

#End Region

  Private Sub MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

  End Sub
End Class
