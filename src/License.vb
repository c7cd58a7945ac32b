' Decides between FULL and TRIAL mode from whether the license file exists, resolved against the
' current working directory. On FULL it reads the holder name and serial from that file's XML into
' wMain. On TRIAL it fills fixed placeholder text. GetLicense sets wMain.strVersionType before any
' loading, and it returns True or False.
Imports System.IO
Imports System.Xml

Module License

    Dim strLicenseFileName As String = "SMSRelayLicense.lic"

    Public Function GetLicense()

        If File.Exists(strLicenseFileName) = True Then  'is the license file present?
            'Load variables to show FULL version
            wMain.strVersionType = "FULL"
            ' Existence alone selects FULL, because the content is never verified; a file lacking
            ' Name or Serial leaves those wMain fields unchanged.
            LoadLicenseDetails(strLicenseFileName)
            Return True
        Else
        'Load variables to show TRIAL version
        wMain.strVersionType = "TRIAL"
            wMain.strLicenseName = "Trial Version"
            wMain.strLicenseSerial = "Unlicensed Trial Version"
            Return False
        End If

    End Function


    Private Sub LoadLicenseDetails(ByVal strLicenseFileName As String)
        Dim reader As XmlTextReader = New XmlTextReader(strLicenseFileName)
        reader.XmlResolver = Nothing

        Do While (reader.Read())

            Select Case reader.NodeType
                Case XmlNodeType.Element
                    Select Case reader.Name

                        Case "Name"
                            ' If an element appears more than once, the last value read wins.
                            wMain.strLicenseName = reader.ReadString
                        Case "Serial"
                            wMain.strLicenseSerial = reader.ReadString
                    End Select
            End Select

        Loop

        reader.Close()

    End Sub

End Module
