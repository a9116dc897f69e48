Namespace Global.OM_DEPOSITS.DEPOSITS_OM
    ''' <summary>Product entry: SAM_tProductMst and SAM_tPrdParams by PrdID.</summary>
    Public Class OM_ProductEntity
        Inherits OMBase

        Protected Overrides ReadOnly Property StoredTables As String()
            Get
                Return {"SAM_tProductMst", "SAM_tPrdParams"}
            End Get
        End Property

        Protected Overrides ReadOnly Property KeyColumns As String()
            Get
                Return {"PrdID"}
            End Get
        End Property

        Protected Overrides Function FnValidate() As String
            If FnNum("SAM_tProductMst", "PrdID") <= 0 Then Return "Enter the product id"
            If FnVal("SAM_tProductMst", "PrdName") = "" Then Return "Enter the product name"
            Return ""
        End Function

        ''' <summary>Each check box enables the fields it governs and clears them when unchecked.</summary>
        Public Overrides Function FnCallFrmUIEvent(Xml As String, CtlName As String, EventName As String, Optional blnAllowOverride As Object = Nothing) As String()
            ' The posted XML is loaded first, so the FnVal reads below see the check box values
            ' just sent.
            FnLoad(Xml)
            ' UCase makes the control match case-insensitive; any other control gets only the
            ' plain reply.
            Select Case UCase(CtlName)
                Case "CHKISMINBALN"
                    ' Unlike the other two boxes, this flag is read from SAM_tPrdParams.
                    FnGovern(FnVal("SAM_tPrdParams", "IsMinBaln"), "TTNMinBalnAmt")
                Case "CHKISREQMININTDUE"
                    FnGovern(FnVal("SAM_tProductMst", "IsReqMinIntDue"), "TTNMinIntDueDay")
                Case "CHKISREQMONTHBALN"
                    FnGovern(FnVal("SAM_tProductMst", "IsReqMonthBaln"), "TTNMonthBalnDays", "CBOBalnType")
                Case "BTNINTPARAMETERS"
                    FnIntParams()
            End Select
            Return FnReply(True)
        End Function

        ''' <summary>TBLCONTROL.intparam: the product's interest fields, as attributes of PARAM/ROW (the page turns them into elements).</summary>
        Private Sub FnIntParams()
            Dim doc As New System.Xml.XmlDocument
            ' AppendChild returns an XmlNode, so the cast is needed to call SetAttribute; ROW is
            ' the only child of the PARAM root.
            Dim row = CType(doc.AppendChild(doc.CreateElement("PARAM")).AppendChild(doc.CreateElement("ROW")), System.Xml.XmlElement)
            For Each c In {"IsIntDev", "IsReqMinIntDue", "MinIntDueDay"}
                row.SetAttribute(c, FnVal("SAM_tProductMst", c))
            Next
            For Each c In {"MinIntSpread", "MaxIntSpread", "ODIntAllowPerd"}
                row.SetAttribute(c, FnVal("SAM_tPrdParams", c))
            Next
            ' The XML is kept as one string in TBLCONTROL.intparam, where FnSetToDB picks it up on
            ' save.
            FnRow("TBLCONTROL")("intparam") = doc.OuterXml
        End Sub

        ''' <summary>C and F also keep the interest parameters the page holds in TBLCONTROL.intparam.</summary>
        Public Overrides Function FnSetToDB(Xml As String, Optional blnAllowOverride As Object = False, Optional Extra As Object = Nothing) As String()
            ' The base save runs first; the extra update follows only when its reply starts with
            ' -1.
            Dim r = MyBase.FnSetToDB(Xml, blnAllowOverride, Extra)
            Dim tag = FnEnt("evOprtnTag")
            If r(0) = "-1" AndAlso (tag.EndsWith("C") OrElse tag.EndsWith("F")) Then
                ' The IntParam string goes to the row whose RecStatus is U for a tag ending in C
                ' and F for one ending in F; other tags write nothing.
                WELNONO.Db.Exec("UPDATE SAM_tProductMst SET IntParam = @p1 WHERE PrdID = @p0 AND RecStatus = @p2",
                                FnNum("SAM_tProductMst", "PrdID"), FnVal("TBLCONTROL", "intparam"), If(tag.EndsWith("C"), "U", "F"))
            End If
            Return r
        End Function

        ''' <summary>A product read back: its interest parameters.</summary>
        Protected Overrides Sub FnAfterFetch()
            ' The status in evRecStatus picks which row's IntParam is read back.
            FnRow("TBLCONTROL")("intparam") = WELNONO.Db.Scalar("SELECT IntParam FROM SAM_tProductMst WHERE PrdID = @p0 AND RecStatus = @p1",
                                                                FnNum("SAM_tProductMst", "PrdID"), FnEnt("evRecStatus"))
        End Sub

        Private Sub FnGovern(Checked As String, ParamArray Controls() As String)
            ' Any value other than Y, an empty one included, counts as unchecked.
            Dim en = If(Checked = "Y", "Y", "N")
            For Each c In Controls
                ' For example, an empty Checked gives N as the first flag and Y as the last, so
                ' each governed field is disabled and cleared.
                FnAddTask(c, en, "Y", "N", If(en = "Y", "N", "Y"))
            Next
        End Sub
    End Class
End Namespace
