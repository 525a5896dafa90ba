' Prints the server's status once, then reads two named items every two seconds without end,
' printing each item's value or the name of its error. A single proxy is created and reused, so
' every request goes to the endpoint the proxy picked when it was built. A failure in either call
' is printed and the program carries on.
Imports System
Imports System.Threading

Imports OpcXmlSimpleClient.WebReference1

Friend Module SimpleOpcXmlDaClient

    <STAThread()> _
    Public Sub Main()
        ' create the OPC XML Server object
        Dim instance As OpcXmlDaSrv = New WebReference1.OpcXmlDaSrv()
        Dim results As ReplyBase

        Console.WriteLine("OPC XML-DA sample client by Syrelia Inc.")
        Console.WriteLine()
        ' Here we are accessing the OPC XML-DA Server to retrieve information
        Console.WriteLine("Accessing the OPC XML-DA Server ....")
        Console.WriteLine()
        ' If GetStatus throws, status stays Nothing, and the check below then skips the status
        ' lines.
        Dim status As WebReference1.ServerStatus
        Try
            results = instance.GetStatus("en-us", "", status)
        Catch ex As Exception
            Console.WriteLine("Error:  " + ex.ToString())
        End Try
        If status IsNot Nothing Then
            Console.WriteLine("OPC XML-DA Server:   " + "Vendor:  " + status.VendorInfo)
            Console.WriteLine("                     " + "Version: " + status.ProductVersion)
            Console.WriteLine("                     " + "Status:  " + status.StatusInfo)
        End If
        ' Prepare for a read operation
        Dim myOptions As RequestOptions = New RequestOptions()
        myOptions.ClientRequestHandle = "test"
        myOptions.ReturnErrorText = True
        ' The output lines print each reply item's ItemName, and this flag asks the server to
        ' include that name.
        myOptions.ReturnItemName = True

        '*****************************************
        ' make a read request for two tags
        '*****************************************
        Dim myItems(1) As ReadRequestItem
        myItems(0) = New ReadRequestItem()
        myItems(0).ItemName = "Channel_1.Device_1.Bool_1"
        myItems(1) = New ReadRequestItem()
        myItems(1).ItemName = "Channel_1.Device_1.Tag_1"
        ' Both items go in one list, so the reply is read from readItemList(0), the first returned
        ' list.
        Dim myList(0) As ReadRequestItemList
        myList(0) = New ReadRequestItemList()
        myList(0).Items = myItems

        Dim readItemList() As ReplyItemList
        Dim errors() As OPCError

        While True
            ' call the read method 
            Try
                results = instance.Read(myOptions, myList, readItemList, errors)
                Console.WriteLine()
                Dim i As Integer
                ' If the reply holds no lists, this indexing throws, and the Catch prints the
                ' message so polling keeps going.
                For i = 0 To readItemList(0).Items.Length - 1
                    ' A missing ErrorID is taken as a good read; otherwise the error's name is
                    ' printed in place of the value.
                    If readItemList(0).Items(i).ErrorID Is Nothing Then
                        Console.WriteLine(readItemList(0).Items(i).ItemName + " = " + Convert.ToString(readItemList(0).Items(i).Value))
                    Else
                        Console.WriteLine(readItemList(0).Items(i).ItemName + " = " + readItemList(0).Items(i).ErrorID.Name)
                    End If
                Next
            Catch ex As Exception
                Console.WriteLine("Error:  " + ex.Message)
            End Try
            ' The loop has no exit, so the program runs until it is stopped from outside.
            Thread.Sleep(2000)
        End While
    End Sub

End Module
