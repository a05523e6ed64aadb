Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Test form that runs ledger processing for a fixed period.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Runs payment processing and then overpayment processing for June 2005. Both calls receive
    ''' HScrollBar1, and the dates are passed as month/day/year text.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim oBal As New GeneralLedger
        ' ConnString is reached through the type name, so it is Shared. It is assigned after oBal
        ' is constructed, so the constructor does not see this value.
        GeneralLedger.ConnString = "Password=YOUR_PASSWORD;User ID=sa;Data Source=TAXDEV01"
        GeneralLedger.Connection = New OracleClient.OracleConnection(GeneralLedger.ConnString)
        oBal.ProcessingPaymentInformation("06/01/2005", "06/30/2005", Me.HScrollBar1)
        oBal.ProcessOverpayment("06/01/2005", "06/30/2005", Me.HScrollBar1)

    End Sub

    ''' <summary>
    ''' Loads all of T_refunds into a DataSet and moves rows with tax year 2005 to 2010.
    ''' </summary>
    Public Shared Sub updaterow()
        Try
            ' Open the data adapter using CommandBuilders
            ' with quotes around column names.
            Dim custAdapter As New OracleClient.OracleDataAdapter( _
                "SELECT * FROM T_refunds", General.mvarCon)
            Dim custCB As New OracleClient.OracleCommandBuilder(custAdapter)

            custCB.QuotePrefix = """"
            custCB.QuoteSuffix = """"

            ' Fill and change the Mtaxyear value of the matching rows.
            Dim custDS As New DataSet
            ' "Customers" is only the DataSet table name. It must match the names used by Select
            ' and Update below.
            custAdapter.Fill(custDS, "Customers")
            ' Select returns an array of matching rows. When nothing matches, the loop does
            ' nothing.
            Dim aRow As DataRow() = custDS.Tables("Customers").Select("MTAXYEAR =2005")
            Dim theRow As DataRow

            For Each theRow In aRow
                theRow("Mtaxyear") = 2010

            Next theRow
            custAdapter.Update(custDS, "Customers")
        Catch ex As Exception
            ' Every exception ends here as a message box, so the caller never sees a failure.
            MsgBox(ex.ToString)
        End Try
    End Sub

End Class


''' <summary>
''' Three XML validation samples, each with its own Main. The shared fields below are used by the
''' outer Main and its ValidationCallback.
''' </summary>
Friend Class example

    Public Class ValidationSample

        ''' <summary>
        ''' The empty loop is what drives validation. Each Read validates the next node and raises
        ''' the handler for any error.
        ''' </summary>
        Public Shared Sub Main()
            ' Create a new XML reader. 
            ' The Headcount.xml file has a DOCTYPE that specifies
            ' DTD-based validation. The reader created below validates 
            ' the XML file according to DTD.
            Dim tr As New XmlTextReader("HeadCount.xml")

            ' Create a validating reader that wraps the XML reader created above.
            Dim vr As New XmlValidatingReader(tr)

            ' Set the validation type.
            vr.ValidationType = ValidationType.DTD

            ' Register the callback to receive validation errors.
            AddHandler vr.ValidationEventHandler, AddressOf ValidationCallBack

            ' Read XML data.
            While vr.Read()
            End While

            Console.WriteLine("Validation finished")
        End Sub

        ' Validation event handler with the signature of the
        ' ValidationEventHandler delegate.
        Public Shared Sub ValidationCallBack(ByVal sender As Object, _
             ByVal args As ValidationEventArgs)
            Console.WriteLine("***Validation error")
            Console.WriteLine("Severity:{0}", args.Severity)
            Console.WriteLine("Message:{0}", args.Message)
        End Sub

    End Class

    Public Class Sample
        Public Shared Sub Main()
            ' Create the XML validating reader.
            Dim tr As New XmlTextReader("HeadCount.xml")
            Dim vr As New XmlValidatingReader(tr)
            vr.ValidationType = ValidationType.Schema

            ' Set the handler for receiving type and validation event information.
            AddHandler vr.ValidationEventHandler, AddressOf ValidationHandler

            ' Parse the XML. 
            Do While vr.Read()
                PrintTypeInfo(vr)

                ' Retreive type information for all attributes encountered.
                If vr.NodeType = XmlNodeType.Element Then
                    ' Moving onto attributes is allowed here because the outer Read goes on from
                    ' an attribute to the next node.
                    Do While vr.MoveToNextAttribute()
                        PrintTypeInfo(vr)
                    Loop
                End If
            Loop

            Console.WriteLine("Validation finished")
        End Sub 'Main

        Public Shared Sub PrintTypeInfo(ByVal vr As XmlValidatingReader)
            ' Get the value (as XSD type) of the current node. This works 
            ' for both element and attribute nodes.
            Dim typedValue As Object
            If (Not (vr.SchemaType) Is Nothing) Then
                If ((TypeOf (vr.SchemaType) Is XmlSchemaDatatype) Or _
                    (TypeOf (vr.SchemaType) Is XmlSchemaSimpleType)) Then
                    ' Use reader.SchemaType to retreive type information 
                    ' for simple nodes.
                    typedValue = vr.ReadTypedValue()
                    Console.WriteLine("{0}({1},{2}):{3}", _
                               vr.NodeType, vr.Name(), (typedValue.GetType()).Name(), typedValue)

                ElseIf (TypeOf (vr.SchemaType) Is XmlSchemaComplexType) Then
                    ' Use reader.SchemaType to retreive type information 
                    ' for complex elements.
                    Dim t As XmlSchemaComplexType = CType(vr.SchemaType, XmlSchemaComplexType)
                    Console.WriteLine("{0}({1},{2})", _
                           vr.NodeType, vr.Name, t.Name)
                End If
            End If
        End Sub 'PrintTypeInfo

        Public Shared Sub ValidationHandler(ByVal sender As Object, ByVal args As ValidationEventArgs)
            ' Prints the validation error.
            Console.WriteLine("***Validation error")
            Console.WriteLine("Severity:{0}", args.Severity)
            Console.WriteLine("Message:{0}", args.Message)
        End Sub

    End Class 'Sample

    'Declares XmlValidatingReader and XmlTextReader instances. 
    Private Shared reader As XmlValidatingReader = Nothing
    Private Shared treader As XmlTextReader = Nothing
    Private Shared filename As String = String.Empty

    Public Shared Sub Main()

        ' Create an XmlSchemaCollection object to store the schema.
        Dim sc As New XmlSchemaCollection()

        ' Schemas, ValidationType and the handler are all set before the first Read.
        ' XmlValidatingReader throws InvalidOperationException if ValidationType changes after
        ' reading starts.
        Try
            ' Add an XmlTextReader that contains the schema to the 
            ' XmlSchemaCollection object.
            ' The first parameter is the namespace; Nothing uses the
            ' schema's own target namespace.
            sc.Add(Nothing, New XmlTextReader("MySchema.xsd"))

            ' Create an XmlTextReader instance that reads the XML data.
            treader = New XmlTextReader("Myfilename.xml")

            'Create a new XmlValidatingReader instance.
            'The XML data is read in by the XmlTextReader instance treader.
            reader = New XmlValidatingReader(treader)

            ' Add the XmlSchemaCollection object that contains the schema
            ' to the XmlValidatingReader instance.
            reader.Schemas.Add(sc)

            ' Set the validation type to XML schema.
            reader.ValidationType = ValidationType.Schema

            ' Register the validation event hander. 
            AddHandler reader.ValidationEventHandler, AddressOf ValidationCallback

            'Read the XML data. The validation warning and error 
            ' information will be sent to the validation event handler. 
            While (reader.Read())
            End While

        Catch e As Exception
            ' reader is still Nothing when the failure happens before it is created, for example
            ' while the schema is being loaded.
            If (Not (reader) Is Nothing) Then
                reader.Close()
            End If
            System.Console.WriteLine(e.ToString())

        End Try

    End Sub 'Main

    Public Shared Sub ValidationCallback(ByVal sender As Object, ByVal args As ValidationEventArgs)

        ' Only warnings are printed. Errors reach this handler and are ignored.
        If args.Severity = XmlSeverityType.Warning Then
            System.Console.WriteLine("No schema found to enforce validation.")
            ' treader is assigned before the handler is registered, so it is set whenever Main
            ' raises this callback.
            System.Console.WriteLine(filename & "(" & treader.LineNumber & "," & treader.LinePosition & ")" & args.Message)
        End If
    End Sub 'ValidationCallBack

End Class 'example
