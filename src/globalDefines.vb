Module globalDefines

    Public detList As String()
    Public mileP As Double()
    Public sLimit As String()
    Public staID As String()
    Public staLabel As String()

    Structure GPSPos
        Public easting As Double
        Public northing As Double
    End Structure

    Public gpsXY() As GPSPos
    Public xmldoc As New Xml.XmlDocument()  'global association for xml node file
    Public xmlrnode As New Xml.XmlDocument() 'node file read into xml doc
    ''' <summary>
    ''' The one unZip instance shared by the program, so DetList and the zip settings are common to
    ''' every caller.
    ''' </summary>
    Public unzip1 As New unZip()    'instance of the unZip class in unZip.vb
    Public gStationCount As New ArrayList()

End Module
