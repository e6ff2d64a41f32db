' Builds two lists of attribute names from the E3 configuration and component databases. The
' constructor only stores the connection strings and schemas, and nothing is read until ReadData.
' ReadData sorts each attribute definition row by its owner bits, adds the component table's
' columns as more component attributes, and then replaces DeviceAttributes and
' ComponentAttributes. Both properties are Nothing before the first call.
Imports Lordalia.E3.Database

Namespace Database
    Public Class Database
        Private ReadOnly _configurationConnectionString As String
        Private ReadOnly _configurationTableSchema As String
        Private ReadOnly _componentConnectionString As String
        Private ReadOnly _componentTableSchema As String

        Public Property DeviceAttributes As String()
        Public Property ComponentAttributes As String()

        Public Sub New(configurationConnectionString As String, configurationTableSchema As String, componentConnectionString As String, componentTableSchema As String)
            _configurationConnectionString = configurationConnectionString
            _configurationTableSchema = configurationTableSchema
            _componentConnectionString = componentConnectionString
            _componentTableSchema = componentTableSchema
        End Sub

        Public Sub ReadData()
            Dim factory As New E3DatabaseRepositoriesFactory
            Dim e3ConfigurationRepo = factory.CreateE3ConfigurationDbRepo(_configurationConnectionString, _configurationTableSchema)
            Dim dt = e3ConfigurationRepo.GetDataTableFromAdapter("SELECT AttributeName, Owner, Owner2 FROM AttributeDefinition")
            Dim deviceAttributeList = New List(Of String)
            Dim componentAttributeList = New List(Of String)

            For Each row As DataRow In dt.Rows
                ' A DBNull owner is treated as no bits, so the row reaches neither list through
                ' this mask.
                Dim owner = AttributeDefinitionOwners.AttributeDefinitionOwners1.AownNone
                If Not row("Owner") Is DBNull.Value Then
                    owner = CType(row("Owner"), AttributeDefinitionOwners.AttributeDefinitionOwners1)
                End If

                ' The ElseIf chain adds the name at most once for these five bits, so a row with
                ' both AownCable and AownDevice is added once here.
                If owner.HasFlag(AttributeDefinitionOwners.AttributeDefinitionOwners1.AownCable) Then
                    deviceAttributeList.Add(row("AttributeName"))
                ElseIf owner.HasFlag(AttributeDefinitionOwners.AttributeDefinitionOwners1.AownConn) Then
                    deviceAttributeList.Add(row("AttributeName"))
                ElseIf owner.HasFlag(AttributeDefinitionOwners.AttributeDefinitionOwners1.AownDevice) Then
                    deviceAttributeList.Add(row("AttributeName"))
                ElseIf owner.HasFlag(AttributeDefinitionOwners.AttributeDefinitionOwners1.AownSgsdev) Then
                    deviceAttributeList.Add(row("AttributeName"))
                ElseIf owner.HasFlag(AttributeDefinitionOwners.AttributeDefinitionOwners1.AownCabtyp) Then
                    deviceAttributeList.Add(row("AttributeName"))
                End If

                Dim owner2 = AttributeDefinitionOwners.AttributeDefinitionOwners2.Aown2None
                If Not row("Owner2") Is DBNull.Value Then
                    owner2 = CType(row("Owner2"), AttributeDefinitionOwners.AttributeDefinitionOwners2)
                End If

                ' This check can add a name the Owner checks already added; Distinct at the end
                ' removes the duplicate.
                If owner2.HasFlag(AttributeDefinitionOwners.AttributeDefinitionOwners2.Aonw2Fluid) Then
                    deviceAttributeList.Add(row("AttributeName"))
                ElseIf owner2.HasFlag(AttributeDefinitionOwners.AttributeDefinitionOwners2.Aown2FluidType) Then
                    deviceAttributeList.Add(row("AttributeName"))
                End If

                ' Tested apart from the device checks, so a row with owner &H820 (AownComp and
                ' AownDevice) goes into both lists.
                If owner.HasFlag(AttributeDefinitionOwners.AttributeDefinitionOwners1.AownComp) Then
                    componentAttributeList.Add(row("AttributeName"))
                End If
            Next

            'Columns of the component table that are not attributes
            Dim nonAttributeColumnNames As String() = {"ENTRY", "ENTRYTYP", "ID", "VSTATUS", "DATEMAIN", "DEVICELETTERCODE", "FLAGS", "LASTUPDT", "LPNTR", "MPNTR", "SPNTR", "VERSION", "VERSIONTEXT"}
            ' Column names of the ComponentData table count as component attributes, whether or
            ' not an attribute definition row exists for them.
            Dim componentTableColumnNames = factory.CreateE3ComponentsDbRepo(_componentConnectionString, _componentTableSchema).GetTableColumnNames("ComponentData")
            For Each name In componentTableColumnNames
                ' Each name is upper-cased before the lookup, so the match ignores case; e.g. a
                ' column named Version is skipped.
                If Not nonAttributeColumnNames.Contains(name.ToUpperInvariant) Then componentAttributeList.Add(name)
            Next

            ' Distinct removes names added more than once, through both masks or as both a
            ' definition and a column.
            DeviceAttributes = deviceAttributeList.Distinct.ToArray
            ComponentAttributes = componentAttributeList.Distinct.ToArray
        End Sub
    End Class
End Namespace
