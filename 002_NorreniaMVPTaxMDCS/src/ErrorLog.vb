Imports System
Imports System.IO
Imports System.Diagnostics
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports System.Xml

''' <summary>
''' Writes exceptions to an XML log file and plain messages to a text application log, and times
''' pairs of entering and Exiting calls through shared state.
''' </summary>
Public Class ErrorLog

    ''' <summary>
    ''' The leading backslash roots both paths at the current drive rather than the working folder.
    ''' </summary>
    Public Shared msERRORLOGFILE As String = "\MVPTax.MD.ErrorLog.xml"
    Public Shared msAPPLOGFILE As String = "\MVPTax.MD.AppLog.txt"
    Private Shared traceLevel As New TraceSwitch("traceLevel", "Norrenia.MVPTax.MD.UI.ErrorLog traceLevel")
	''' <summary>
	''' Entry times keyed by the instance number from entering, as text; Exiting reads each entry
	''' and removes it.
	''' </summary>
	Public Shared mcolTimes As Collection = New Collection

	''' <summary>
	''' Fills the given element with Date, Time and Type attributes and Source, Message, StackTrace
	''' and HelpLink children; for Nothing it returns the element empty, so an empty Exception entry
	''' is still logged.
	''' </summary>
	Private Shared Function MakeExceptionData(ByVal ex As Exception, ByVal xmlElement As XmlElement, ByVal xmlDoc As XmlDocument) As XmlElement

		Dim xmlDocument As XmlDocument = Nothing

		If Not (ex Is Nothing) Then

			Dim xmlAttribute As XmlAttribute = xmlDoc.CreateAttribute("Date")
			xmlAttribute.Value = Date.Today.ToShortDateString
			xmlElement.SetAttributeNode(xmlAttribute)
			xmlAttribute = xmlDoc.CreateAttribute("Time")
			xmlAttribute.Value = Date.Now.ToShortTimeString
			xmlElement.SetAttributeNode(xmlAttribute)
			xmlAttribute = xmlDoc.CreateAttribute("Type")
			xmlAttribute.Value = ex.GetType.ToString
			xmlElement.SetAttributeNode(xmlAttribute)

			Dim xmlInsert As XmlElement = xmlDoc.CreateElement("Source")
			xmlInsert.InnerText = ex.Source
			xmlElement.AppendChild(xmlInsert)

			xmlInsert = xmlDoc.CreateElement("Message")
			xmlInsert.InnerText = ex.Message
			xmlElement.AppendChild(xmlInsert)

			xmlInsert = xmlDoc.CreateElement("StackTrace")
			xmlInsert.InnerText = ex.StackTrace
			xmlElement.AppendChild(xmlInsert)

			xmlInsert = xmlDoc.CreateElement("HelpLink")
			xmlInsert.InnerText = ex.HelpLink
			xmlElement.AppendChild(xmlInsert)

		End If

		Return xmlElement

	End Function

    Public Shared Function WriteException(ByVal trappedException As Exception) As Boolean

        WriteException = False

        Try

            Dim xmlDoc As New XmlDocument
            Dim rootElement As XmlElement
            rootElement = xmlDoc.CreateElement("Exceptions")

            ' Write any exceptions in the exception stack.
            Dim exceptionElement As XmlElement = MakeExceptionData(trappedException, xmlDoc.CreateElement("Exception"), xmlDoc)
            If Not (exceptionElement Is Nothing) Then

                ' Append existing XML error log.
                Try

                    ' An existing log is loaded whole and the new entry appended, so the file
                    ' grows with each call; exceptionElement was created by this xmlDoc, so it can
                    ' still be appended after Load replaces the content.
                    If My.Computer.FileSystem.FileExists(msERRORLOGFILE) Then
                        xmlDoc.Load(msERRORLOGFILE)
                    Else
                        xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty))
                        xmlDoc.AppendChild(rootElement)
                    End If

                Catch exc As XmlException
                    ' A log that cannot be parsed is discarded and a fresh document started, so
                    ' its earlier entries are lost at the next Save.
                    xmlDoc.RemoveAll()
                    xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration("1.0", "UTF-8", String.Empty))
                    xmlDoc.AppendChild(rootElement)
                End Try

                ' A loaded file must have a root named Exceptions; otherwise SelectSingleNode
                ' returns Nothing, and the resulting exception is rethrown to the caller.
                xmlDoc.SelectSingleNode("/Exceptions").AppendChild(exceptionElement)
                xmlDoc.Save(msERRORLOGFILE)
                WriteException = True

            End If

        Catch ex As Exception

            Throw ex

        End Try

	End Function

	Public Shared Function write(ByVal sMsg As String) As Boolean

		write = False

		Try

            ' Wraps the message as an ApplicationException so it goes to the XML log; any failure
            ' is swallowed and gives False, and the Boolean from WriteException is not checked.
            Dim trappedException As New ApplicationException(sMsg)

            WriteException(trappedException)
			write = True

		Catch ex As Exception

		End Try
	End Function

	''**************************************************************
	''* Routine is used to write applog information that will assist
	''* us in debugging problems.
	''*
	''**************************************************************
	Public Shared Function writeApplog(ByVal sMsg As String) As Boolean

		' Uses the fixed file number 1 and opens and closes the file for each message; WriteLine
		' writes the text in quotes. Any failure gives False.
		writeApplog = False

		Try

            ' Open file (append). 
            FileOpen(1, msAPPLOGFILE, OpenMode.Append)

            ' Write to file.
            WriteLine(1, sMsg)

            ' Close all file I/O.
            FileClose(1)

			writeApplog = True
		Catch

		End Try
	End Function

	Public Shared Sub entering(ByVal sMsg As String, ByRef iinstance As Integer)

		Do
			' Rnd is in [0, 1), so Int gives 1 to 1000; for example, 0.4567 gives 457. The loop
			' redraws until the number is unused, so at most 1000 calls can be open at once.
			iinstance = Int(1000 * Rnd() + 1)
		Loop While mcolTimes.Contains(iinstance.ToString)
		mcolTimes.Add(Date.Now, iinstance.ToString)
        writeApplog("Entering " & iinstance & " " & sMsg)
	End Sub

	Public Shared Sub Exiting(ByVal sMsg As String, ByRef iinstance As Integer)

		Dim elapsedTime As TimeSpan
		Dim currentTime As Date

		currentTime = Date.Now
		' The instance must still be registered by entering, because Collection.Item throws for an
		' unknown key; removing it lets the number be drawn again.
		elapsedTime = currentTime.Subtract(CDate(mcolTimes.Item(iinstance.ToString)))
        mcolTimes.Remove(iinstance.ToString)
        writeApplog("Exiting  " & iinstance & " " & sMsg & "--------- Time taken " & elapsedTime.ToString)
        writeApplog("-------------------------------------")

	End Sub

End Class
