' Saves and restores a whole analysis as one XML document: connections, queries, their parameter
' sets, and the execution and plan events under each set. AnalysisSave walks the global connection
' and query lists and nests its output through SaveParamSets and SaveEvent. AnalysisLoad reads the
' same element and attribute names back, rebuilds the tree nodes and replaces those global lists.
' The two sides must stay in step, since every name written is looked up again on load. Required
' items that are missing raise exceptions on load, while fields read through the default-taking
' helpers fall back to fixed values.
Option Explicit On

Imports System.IO
Imports System.Xml
Imports System.Text
Imports System.Windows.Forms

Module LoadSave

#Region "writing an analysis"

    ''' <summary>
    ''' Writes one event node under EVENTS. An ExecInfo becomes an EXECUTION element with a STAT
    ''' child per statistic, an ExecPlanInfo becomes a PLAN element with a STEP per plan node, and
    ''' any other node type writes nothing. LoadEvents reads these names back, so renaming an
    ''' element or attribute here means renaming it there too.
    ''' </summary>
    Private Sub SaveEvent(ByRef doc As XmlTextWriter, ByVal ev As TreeNode)
        If TypeOf ev Is ExecInfo Then
            Dim ev1 As ExecInfo = ev
            doc.WriteStartElement("EXECUTION")
            doc.WriteAttributeString("LABEL", ev1.ciLabel)
            doc.WriteAttributeString("CONNNAME", ev1.ciConnectionName)
            doc.WriteAttributeString("TIMESTAMP", ev1.ciExecTimestamp)
            ' RunningStatus is written as numeric text and read back with CInt.
            doc.WriteAttributeString("RUNSTATUS", CStr(ev1.RunningStatus))
            For Each sd As StatData In ev1.GetStatData
                doc.WriteStartElement("STAT")
                doc.WriteAttributeString("NUMBER", CStr(sd.sdNumber))
                doc.WriteAttributeString("NAME", sd.sdName)
                doc.WriteAttributeString("VALUE", CStr(sd.sdValue))
                doc.WriteEndElement()
            Next
            doc.WriteEndElement()
        ElseIf TypeOf ev Is ExecPlanInfo Then
            Dim epi As ExecPlanInfo = ev
            doc.WriteStartElement("PLAN")
            doc.WriteAttributeString("LABEL", epi.ciLabel)
            doc.WriteAttributeString("CONNNAME", epi.ciConnectionName)
            doc.WriteAttributeString("TIMESTAMP", epi.ciExecTimestamp)
            doc.WriteAttributeString("TYPE", CStr(epi.ciType))
            Dim de As DictionaryEntry
            ' Steps are written in the enumeration order of ciSteps; the loader keys each step by
            ' its ID again, so this order carries no meaning.
            Dim stepEnum As IDictionaryEnumerator = epi.ciSteps.GetEnumerator
            While stepEnum.MoveNext
                de = stepEnum.Current
                Dim pn As PlanNode = de.Value
                ' Unlike other records, a step stores its fields as child elements rather than
                ' attributes. On load, ID through LAST_EXECUTION plus ACCESS_PREDICATES and
                ' FILTER_PREDICATES are required, while OTHER_TAG through LAST_TEMPSEG_SIZE fall
                ' back to defaults when absent.
                doc.WriteStartElement("STEP")
                doc.WriteElementString("ID", CStr(pn.Id))
                doc.WriteElementString("PARENT_ID", CStr(pn.ParentId))
                doc.WriteElementString("OPERATION", pn.Operation)
                doc.WriteElementString("OPTIONS", pn.Options)
                doc.WriteElementString("OBJECT_OWNER", pn.ObjectOwner)
                doc.WriteElementString("OBJECT_NAME", pn.ObjectName)
                doc.WriteElementString("OBJ_LAST_ANALYZED", pn.ObjectLastAnalyzed)
                doc.WriteElementString("OBJ_NUM_ROWS", CStr(pn.ObjectNumRows))
                doc.WriteElementString("OPTIMIZER", pn.Optimizer)
                doc.WriteElementString("POSITION", CStr(pn.Position))
                doc.WriteElementString("COST", CStr(pn.Cost))
                doc.WriteElementString("CARDINALITY", CStr(pn.Cardinality))
                doc.WriteElementString("BYTES", CStr(pn.Bytes))
                doc.WriteElementString("CPU_COST", CStr(pn.CpuCost))
                doc.WriteElementString("IO_COST", CStr(pn.IoCost))
                doc.WriteElementString("SEARCH_COLUMNS", CStr(pn.SearchColumns))
                doc.WriteElementString("TEMP_SPACE", CStr(pn.TempSpace))
                doc.WriteElementString("OUTPUT_ROWS", CStr(pn.OutputRows))
                doc.WriteElementString("CR_BUFFER_GETS", CStr(pn.CrBufferGets))
                doc.WriteElementString("DISK_READS", CStr(pn.DiskReads))
                doc.WriteElementString("ELAPSED_TIME", CStr(pn.ElapsedTime))
                doc.WriteElementString("LAST_EXECUTION", pn.LastExecution)
                doc.WriteElementString("OTHER_TAG", pn.OtherTag)
                doc.WriteElementString("PARTITION_START", pn.PartitionStart)
                doc.WriteElementString("PARTITION_STOP", pn.PartitionStop)
                doc.WriteElementString("DISTRIBUTION", pn.Distribution)
                doc.WriteElementString("LAST_STARTS", CStr(pn.LastStarts))
                doc.WriteElementString("CU_BUFFER_GETS", CStr(pn.CuBufferGets))
                doc.WriteElementString("DISK_WRITES", CStr(pn.DiskWrites))
                doc.WriteElementString("POLICY", pn.Policy)
                doc.WriteElementString("ESTIMATED_OPTIMAL_SIZE", CStr(pn.EstimatedOptimalSize))
                doc.WriteElementString("ESTIMATED_ONEPASS_SIZE", CStr(pn.EstimatedOnepassSize))
                doc.WriteElementString("LAST_MEMORY_USED", CStr(pn.LastMemoryUsed))
                doc.WriteElementString("LAST_DEGREE", CStr(pn.LastDegreeOfParallelism))
                doc.WriteElementString("AVG_ACTIVE_TIME", CStr(pn.AvgActiveTime))
                doc.WriteElementString("LAST_TEMPSEG_SIZE", CStr(pn.LastTempsegSize))
                doc.WriteElementString("ACCESS_PREDICATES", pn.AccessPredicates)
                doc.WriteElementString("FILTER_PREDICATES", pn.FilterPredicates)
                doc.WriteEndElement()
            End While
            doc.WriteEndElement()
        End If
    End Sub

    ''' <summary>
    ''' Writes a PRMS element for a query, holding one PRM per ParamSet child node; child nodes of
    ''' other types are skipped. Each PRM nests BVS, IPARS and EVENTS in that order, the shape that
    ''' AnalysisLoad and LoadEvents look up by name.
    ''' </summary>
    Private Sub SaveParamSets(ByRef doc As XmlTextWriter, ByVal qr As QueryInfo)
        doc.WriteStartElement("PRMS")
        For Each pr As TreeNode In qr.Nodes
            If TypeOf pr Is ParamSet Then
                Dim prSet As ParamSet = CType(pr, ParamSet)
                doc.WriteStartElement("PRM")
                doc.WriteAttributeString("LABEL", prSet.ciLabel)
                ' On load, MAXREC and TIMEOUT default to -1 and 1800 when the attribute is absent,
                ' so files lacking them still load.
                doc.WriteAttributeString("MAXREC", CStr(prSet.ciMaxRecCount))
                doc.WriteAttributeString("TIMEOUT", CStr(prSet.ciTimeout))
                'write the bvs
                doc.WriteStartElement("BVS")
                For Each bvi As BindVar In prSet.GetVarData
                    doc.WriteStartElement("BV")
                    doc.WriteAttributeString("NAME", bvi.biName)
                    doc.WriteAttributeString("ORDER", CStr(bvi.biOrder))
                    doc.WriteAttributeString("POSITION", CStr(bvi.biPosition))
                    ' The type is stored as its ToString text and parsed on load by
                    ' ProOraType.FromString, so both must use the same spelling.
                    doc.WriteAttributeString("TYPE", bvi.biType.ToString)
                    doc.WriteAttributeString("VALUE", bvi.biValue)
                    doc.WriteEndElement()
                Next
                doc.WriteEndElement()
                'write the ipars
                doc.WriteStartElement("IPARS")
                ' Only the values are written; the dictionary keys are not saved.
                Dim iParEnum As IDictionaryEnumerator = prSet.GetIParData.GetEnumerator
                Dim iParProbe As DictionaryEntry
                While iParEnum.MoveNext
                    iParProbe = iParEnum.Current
                    Dim iPar As IPar = iParProbe.Value
                    doc.WriteStartElement("IPAR")
                    doc.WriteAttributeString("NAME", iPar.IParName)
                    doc.WriteAttributeString("VALUE", iPar.IParValue)
                    doc.WriteEndElement()
                End While
                doc.WriteEndElement()
                'write events
                doc.WriteStartElement("EVENTS")
                ' Every child node is passed on, and SaveEvent ignores those that are neither
                ' executions nor plans.
                For Each ev As TreeNode In prSet.Nodes
                    SaveEvent(doc, ev)
                Next
                doc.WriteEndElement()
                doc.WriteEndElement()
            End If
        Next
        doc.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Writes the entire analysis to the stream as indented UTF-8 XML. The writer is closed at the
    ''' end, which also closes the passed stream. When savePwd is False, each connection still gets
    ''' a PASSWORD attribute with an empty value, because AnalysisLoad reads that attribute without
    ''' a fallback and would fail if it were left out.
    ''' </summary>
    Public Sub AnalysisSave(ByVal ss As Stream, ByVal savePwd As Boolean)
        Dim doc As New XmlTextWriter(ss, Encoding.UTF8)
        doc.Formatting = Formatting.Indented
        doc.Indentation = 2
        doc.WriteStartDocument()
        doc.WriteStartElement("ANALYSIS")
        ' NEXTLABEL stores the global label counter, so labels handed out after a reload continue
        ' from the same number.
        doc.WriteAttributeString("NEXTLABEL", CStr(GlobItems.nextLabel))
        ' On load, SFAVER is compared with the literal 1.0 to detect files from other versions.
        doc.WriteAttributeString("SFAVER", "1.0")
        'write connections
        doc.WriteStartElement("CONNECTIONS")
        ' The dictionary keys are not written; on load each connection is keyed again as
        ' username@database.
        Dim des As IDictionaryEnumerator = ConnInfo.ListOfConnInfo.GetEnumerator
        Dim de As DictionaryEntry
        Dim ci As ConnInfo
        While des.MoveNext
            de = des.Current
            ci = de.Value
            doc.WriteStartElement("CONNECTION")
            doc.WriteAttributeString("USERNAME", ci.ciUsername)
            If savePwd Then
                doc.WriteAttributeString("PASSWORD", ci.ciPassword)
            Else
                doc.WriteAttributeString("PASSWORD", "")
            End If
            doc.WriteAttributeString("DATABASE", ci.ciDatabase)
            ' CStr of a Boolean gives True or False, which CBool parses back on load.
            doc.WriteAttributeString("ACTIVE", CStr(ci.isActive()))
            doc.WriteEndElement()
        End While
        doc.WriteEndElement() 'finished writing connections
        'write statements
        doc.WriteStartElement("QUERIES")
        For Each qi As QueryInfo In QueryInfo.ListOfQueries
            doc.WriteStartElement("QUERY")
            doc.WriteAttributeString("LABEL", qi.ciLabel)
            ' NEXTBV keeps ciNextBVNumber across a save and reload.
            doc.WriteAttributeString("NEXTBV", CStr(qi.ciNextBVNumber))
            ' Parameter sets come before QUERYTEXT; the loader finds both by name, so their order
            ' does not matter to it.
            SaveParamSets(doc, qi)
            doc.WriteStartElement("QUERYTEXT")
            ' WriteString escapes characters such as < and & in the query text, and InnerText
            ' returns the unescaped text on load.
            doc.WriteString(qi.ciQueryText)
            doc.WriteEndElement()
            doc.WriteEndElement()
        Next
        doc.WriteEndElement() 'finished writing statements
        doc.WriteEndElement() 'finished writing whole doc
        doc.Close()
    End Sub
#End Region

#Region "reading an analysis"

    ''' <summary>
    ''' Returns the inner text of the named child element, or defValue when there is none. A String
    ''' default such as "(null)" selects this overload.
    ''' </summary>
    Private Function getItemInnerText(ByVal cs As XmlNode, ByVal itemName As String, ByVal defValue As String) As String
        Dim xe As System.Xml.XmlElement = cs.Item(itemName)
        If Not xe Is Nothing Then
            Return xe.InnerText
        Else
            Return defValue
        End If
    End Function

    ''' <summary>
    ''' Numeric counterpart, selected when the default is a Long such as -1L, and a missing element
    ''' returns that default. Present text goes through CInt, so text that is not numeric, or that
    ''' lies outside Integer range, makes the conversion throw.
    ''' </summary>
    Private Function getItemInnerText(ByVal cs As XmlNode, ByVal itemName As String, ByVal defValue As Long) As Long
        Dim xe As System.Xml.XmlElement = cs.Item(itemName)
        If Not xe Is Nothing Then
            Return CInt(xe.InnerText)
        Else
            Return defValue
        End If
    End Function


    ''' <summary>
    ''' Rebuilds the execution and plan nodes under a PRM's EVENTS element and appends them to the
    ''' parameter set in document order. Each new event overwrites ciLastExecution or ciLastPlan, so
    ''' those end up pointing at the last execution and the last plan in the file. Children with
    ''' other names are skipped, and a missing EVENTS element makes the loop throw.
    ''' </summary>
    Private Sub LoadEvents(ByVal px As XmlNode, ByVal ps As ParamSet, ByVal qr As QueryInfo)
        For Each domEv As XmlNode In px.Item("EVENTS").ChildNodes()
            If domEv.Name = "EXECUTION" Then
                Dim ev As New ExecInfo
                ev.ciLabel = domEv.Attributes("LABEL").Value
                ev.ciConnectionName = domEv.Attributes("CONNNAME").Value
                ev.ciExecTimestamp = domEv.Attributes("TIMESTAMP").Value
                ev.RunningStatus = CInt(domEv.Attributes("RUNSTATUS").Value)
                ' Each child is treated as a STAT element, and all three of its attributes are
                ' required.
                For Each domStat As XmlNode In domEv.ChildNodes
                    ev.AddStatData(New StatData(CInt(domStat.Attributes("NUMBER").Value), domStat.Attributes("NAME").Value, CInt(domStat.Attributes("VALUE").Value)))
                Next
                ev.ImageIndex = 4
                ev.SelectedImageIndex = 5
                ev.Text = ev.DefaultLabel
                ps.Nodes.Add(ev)
                ps.ciLastExecution = ev
            ElseIf domEv.Name = "PLAN" Then
                Dim epi As New ExecPlanInfo()
                epi.ciLabel = domEv.Attributes("LABEL").Value
                epi.ciConnectionName = domEv.Attributes("CONNNAME").Value
                epi.ciExecTimestamp = domEv.Attributes("TIMESTAMP").Value
                epi.ciType = CInt(domEv.Attributes("TYPE").Value)
                ' Each plan gets a fresh table with steps keyed by ID, so two STEP elements with
                ' the same ID make Hashtable.Add throw ArgumentException.
                epi.ciSteps = New Hashtable
                For Each domStep As XmlNode In domEv.ChildNodes
                    Dim ns As New PlanNode()
                    ' These fields are required: Item returns Nothing for a missing element, and
                    ' reading InnerText then throws.
                    ns.Id = CInt(domStep.Item("ID").InnerText)
                    ns.ParentId = CInt(domStep.Item("PARENT_ID").InnerText)
                    ns.Operation = domStep.Item("OPERATION").InnerText
                    ns.Options = domStep.Item("OPTIONS").InnerText
                    ns.ObjectOwner = domStep.Item("OBJECT_OWNER").InnerText
                    ns.ObjectName = domStep.Item("OBJECT_NAME").InnerText
                    ns.ObjectLastAnalyzed = domStep.Item("OBJ_LAST_ANALYZED").InnerText
                    ns.ObjectNumRows = CInt(domStep.Item("OBJ_NUM_ROWS").InnerText)
                    ns.Optimizer = domStep.Item("OPTIMIZER").InnerText
                    ns.Position = CInt(domStep.Item("POSITION").InnerText)
                    ns.Cost = CInt(domStep.Item("COST").InnerText)
                    ns.Cardinality = CInt(domStep.Item("CARDINALITY").InnerText)
                    ns.Bytes = CInt(domStep.Item("BYTES").InnerText)
                    ns.CpuCost = CInt(domStep.Item("CPU_COST").InnerText)
                    ns.IoCost = CInt(domStep.Item("IO_COST").InnerText)
                    ns.SearchColumns = CInt(domStep.Item("SEARCH_COLUMNS").InnerText)
                    ns.TempSpace = CInt(domStep.Item("TEMP_SPACE").InnerText)
                    ns.OutputRows = CInt(domStep.Item("OUTPUT_ROWS").InnerText)
                    ns.CrBufferGets = CInt(domStep.Item("CR_BUFFER_GETS").InnerText)
                    ns.DiskReads = CInt(domStep.Item("DISK_READS").InnerText)
                    ns.ElapsedTime = CInt(domStep.Item("ELAPSED_TIME").InnerText)
                    ns.LastExecution = domStep.Item("LAST_EXECUTION").InnerText
                    ns.AccessPredicates = domStep.Item("ACCESS_PREDICATES").InnerText
                    ns.FilterPredicates = domStep.Item("FILTER_PREDICATES").InnerText
                    ' From here on, fields fall back to "(null)" or -1 when their element is
                    ' absent.
                    ns.OtherTag = getItemInnerText(domStep, "OTHER_TAG", "(null)")
                    ns.PartitionStart = getItemInnerText(domStep, "PARTITION_START", "(null)")
                    ns.PartitionStop = getItemInnerText(domStep, "PARTITION_STOP", "(null)")
                    ns.Distribution = getItemInnerText(domStep, "DISTRIBUTION", "(null)")
                    ns.LastStarts = getItemInnerText(domStep, "LAST_STARTS", -1L)
                    ns.CuBufferGets = getItemInnerText(domStep, "CU_BUFFER_GETS", -1L)
                    ns.DiskWrites = getItemInnerText(domStep, "DISK_WRITES", -1L)
                    ns.Policy = getItemInnerText(domStep, "POLICY", "(null)")
                    ns.EstimatedOptimalSize = getItemInnerText(domStep, "ESTIMATED_OPTIMAL_SIZE", -1L)
                    ns.EstimatedOnepassSize = getItemInnerText(domStep, "ESTIMATED_ONEPASS_SIZE", -1L)
                    ns.LastMemoryUsed = getItemInnerText(domStep, "LAST_MEMORY_USED", -1L)
                    ns.LastDegreeOfParallelism = getItemInnerText(domStep, "LAST_DEGREE", -1L)
                    ns.AvgActiveTime = getItemInnerText(domStep, "AVG_ACTIVE_TIME", -1L)
                    ns.LastTempsegSize = getItemInnerText(domStep, "LAST_TEMPSEG_SIZE", -1L)
                    ' Complete runs once every field is set and before the step is stored.
                    ns.Complete()
                    epi.ciSteps.Add(ns.Id, ns)
                Next
                ' Plans whose ciType is 2 get the image pair 6 and 7, and all others get 2 and 3;
                ' for example, a saved TYPE of 1 shows images 2 and 3.
                If epi.ciType = 2 Then
                    epi.ImageIndex = 6
                    epi.SelectedImageIndex = 7
                Else
                    epi.ImageIndex = 2
                    epi.SelectedImageIndex = 3
                End If
                ' arvorize runs only after every step is in ciSteps.
                epi.arvorize()
                epi.Text = epi.DefaultLabel
                ps.Nodes.Add(epi)
                ps.ciLastPlan = epi
            End If
        Next
    End Sub
    ''' <summary>
    ''' Looks up an attribute with a fallback: returns its value, or defaultValue when the node has
    ''' no attribute of that name.
    ''' </summary>
    Private Function GetAttrValue(ByVal nd As XmlNode, ByVal aName As String, ByVal defaultValue As String) As String
        Dim na As XmlAttribute = nd.Attributes(aName)
        If na Is Nothing Then
            Return defaultValue
        Else
            Return na.Value
        End If
    End Function

    ''' <summary>
    ''' Replaces the current analysis with the one read from the stream. Global state is overwritten
    ''' as the file is read: first the label counter, then the connection list, then the query list.
    ''' An exception partway through therefore leaves some of these already replaced. Required
    ''' attributes and elements are read directly and throw when missing; only SFAVER, MAXREC,
    ''' TIMEOUT and the later step fields have defaults.
    ''' </summary>
    Public Sub AnalysisLoad(ByVal ss As Stream)
        Dim doc As New XmlDocument()
        ' With no resolver, external resources such as DTDs are not fetched during the load.
        doc.XmlResolver = Nothing
        doc.Load(ss)
        ' Item returns Nothing when the root element is not ANALYSIS, and the next line then
        ' throws.
        Dim analysis As XmlNode = doc.Item("ANALYSIS")
        'read the header, get the nextLabel so we know how to increment.
        GlobItems.nextLabel = CInt(analysis.Attributes("NEXTLABEL").Value)
        ' A missing SFAVER counts as 1.0. The comparisons below compare strings, not numbers: 0.9
        ' sorts below 1.0 and only logs a message, 1.1 sorts above and also shows a warning box,
        ' and loading continues in both cases.
        Dim fileSFAVer As String = GetAttrValue(analysis, "SFAVER", "1.0")
        If fileSFAVer < "1.0" Then
            GlobItems.WriteLog("Converting older version (" & fileSFAVer & ") analysis file to version " & "1.0" & ".")
        ElseIf fileSFAVer > "1.0" Then
            GlobItems.WriteLog("Warning: newer version file.")
            MessageBox.Show("This file was saved by a version of Select Fast! newer than this one. If you save it with this version, you may loose some information in the file. It is recommended that you upgrade this installation to the newest version.", "Warning")
        End If
        'read the connections
        ConnInfo.ListOfConnInfo.Clear()
        For Each connNode As XmlNode In analysis.Item("CONNECTIONS").ChildNodes
            Dim ci As New ConnInfo
            ci.ciUsername = connNode.Attributes("USERNAME").Value
            ci.ciPassword = connNode.Attributes("PASSWORD").Value
            ci.ciDatabase = connNode.Attributes("DATABASE").Value
            If CBool(connNode.Attributes("ACTIVE").Value) Then
                ci.setActive()
            End If
            ' Connections are keyed by username and database; for example, user u1 on db1 is
            ' stored as u1@db1, so two entries with the same pair share one key.
            ConnInfo.ListOfConnInfo.Add(ci.ciUsername & "@" & ci.ciDatabase, ci)
        Next
        'read the queries
        QueryInfo.ListOfQueries = New ArrayList()
        For Each sqlNode As XmlNode In analysis.Item("QUERIES").ChildNodes
            Dim qr As New QueryInfo
            qr.ImageIndex = 0
            qr.SelectedImageIndex = 1
            qr.ciLabel = sqlNode.Attributes("LABEL").Value
            qr.ciNextBVNumber = CInt(sqlNode.Attributes("NEXTBV").Value)
            qr.Text = qr.DefaultLabel
            qr.ciQueryText = sqlNode.Item("QUERYTEXT").InnerText
            ' The query is added to the list before its parameter sets are filled; the same object
            ' receives them afterwards.
            QueryInfo.ListOfQueries.Add(qr)
            For Each paramSubTree As XmlNode In sqlNode.Item("PRMS").ChildNodes
                ' Only PRM children are loaded, and any other child node is skipped.
                If paramSubTree.Name = "PRM" Then
                    Dim prSet As New ParamSet
                    prSet.ciLabel = paramSubTree.Attributes("LABEL").Value
                    ' For files without these attributes, MAXREC defaults to -1 and TIMEOUT to
                    ' 1800.
                    prSet.ciMaxRecCount = CInt(GetAttrValue(paramSubTree, "MAXREC", "-1"))
                    prSet.ciTimeout = CInt(GetAttrValue(paramSubTree, "TIMEOUT", "1800"))
                    prSet.Text = prSet.DefaultLabel
                    'load bvs
                    For Each domBvi As XmlNode In paramSubTree.Item("BVS").ChildNodes
                        ' BindVar takes the name, ORDER and POSITION in its constructor, and the
                        ' type and value are set afterwards.
                        Dim bvi As New BindVar(domBvi.Attributes("NAME").Value, CInt(domBvi.Attributes("ORDER").Value), CInt(domBvi.Attributes("POSITION").Value))
                        bvi.biType = ProOraType.FromString(domBvi.Attributes("TYPE").Value)
                        bvi.biValue = domBvi.Attributes("VALUE").Value
                        prSet.AddVarData(bvi)
                    Next
                    For Each domIPar As XmlNode In paramSubTree.Item("IPARS").ChildNodes
                        Dim ipar As New IPar
                        ipar.IParName = domIPar.Attributes("NAME").Value
                        ipar.IParValue = domIPar.Attributes("VALUE").Value
                        prSet.AddIParData(ipar)
                    Next
                    ' Events are loaded before the set is attached to the query, and the set added
                    ' last becomes qr.ciLastParamSet.
                    LoadEvents(paramSubTree, prSet, qr)
                    prSet.ImageIndex = 8
                    prSet.SelectedImageIndex = 9
                    qr.Nodes.Add(prSet)
                    qr.ciLastParamSet = prSet
                End If
            Next
        Next
    End Sub
#End Region

End Module
