' Supplies the caption text for this page's controls as one fixed XML string. The page inherits
' from the ASP.NET Page class, and the partial class lets these members join the rest of the
' page's code. The caption method holds no state, so each call builds and returns the same text.
#Region "Namespaces"
Imports System.Web.UI
#End Region

Partial Class UL_ProdCharges_Add
    Inherits Page

#Region "XML For Caption"
    ''' <summary>
    ''' Builds the result by joining string literals, giving a DETAIL root with 22 Table elements.
    ''' Each Table pairs a control identifier in PageCtlName with its display label in
    ''' PageCtlCaption, for example AmtSlab maps to "Amount Slab". The entries run in alphabetical
    ''' order of PageCtlName, ignoring case. ChargeDetails appears twice, first with "Charge
    ''' Details" and then with "ChargeDetails", so names in this list are not unique. Some entries,
    ''' such as PKID and OpbrId, use the control name itself as the caption.
    ''' </summary>
    Public Function FnXMLforCaption() As String
        ' The body only concatenates constants, so in practice the Try block adds no handling
        ' beyond passing on any exception unchanged.
        Try
            ' The leading spaces in each literal only become whitespace between elements and carry
            ' no data. When adding a control, keep each new Table with exactly one PageCtlName and
            ' one PageCtlCaption, and close it before the final DETAIL tag, so the string stays
            ' well-formed XML.
            Return "<DETAIL>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AllowOverride</PageCtlName>" & _
                        "    <PageCtlCaption>Allow Override</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AmtSlab</PageCtlName>" & _
                        "    <PageCtlCaption>Amount Slab</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AmtSlabID</PageCtlName>" & _
                        "    <PageCtlCaption>AmtSlabID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>AmtSlabType</PageCtlName>" & _
                        "    <PageCtlCaption>Amount Slab Type</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ChargeDetails</PageCtlName>" & _
                        "    <PageCtlCaption>Charge Details</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ChargeDetails</PageCtlName>" & _
                        "    <PageCtlCaption>ChargeDetails</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ChrgAmt</PageCtlName>" & _
                        "    <PageCtlCaption>Charge Value</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ChrgID</PageCtlName>" & _
                        "    <PageCtlCaption>Charge ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ChrgTyp</PageCtlName>" & _
                        "    <PageCtlCaption>ChrgTyp</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>ChrgType</PageCtlName>" & _
                        "    <PageCtlCaption>Charge Type</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>CyID</PageCtlName>" & _
                        "    <PageCtlCaption>Currency ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DurSlab</PageCtlName>" & _
                        "    <PageCtlCaption>Duration Slab</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DurSlabID</PageCtlName>" & _
                        "    <PageCtlCaption>DurSlabID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>DurSlabType</PageCtlName>" & _
                        "    <PageCtlCaption>Duration Slab Type</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>OpbrId</PageCtlName>" & _
                        "    <PageCtlCaption>OpbrId</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PercSlabID</PageCtlName>" & _
                        "    <PageCtlCaption>PercSlabID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PercSlabType</PageCtlName>" & _
                        "    <PageCtlCaption>Percentage Slab Type</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PerSlab</PageCtlName>" & _
                        "    <PageCtlCaption>Percentage Slab</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PGCaption</PageCtlName>" & _
                        "    <PageCtlCaption>Product Charges Entity</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PKID</PageCtlName>" & _
                        "    <PageCtlCaption>PKID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PrdChrgID</PageCtlName>" & _
                        "    <PageCtlCaption>Product Charge ID</PageCtlCaption>" & _
                      "  </Table>" & _
                      "  <Table>" & _
                        "    <PageCtlName>PrdID</PageCtlName>" & _
                        "    <PageCtlCaption>Product ID</PageCtlCaption>" & _
                      "  </Table>" & _
                   "</DETAIL>"

        Catch
            ' Using Throw on its own rethrows the caught exception with its original stack trace,
            ' so callers see the same error as if there were no Try block at all.
            Throw
        End Try
    End Function
#End Region
#Region "Connection for Server Tasks"
    Private Function FnExeCuteServerTasks(ByVal TaskName As String)
    End Function
#End Region
End Class
