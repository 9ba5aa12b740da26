' Maps the server status XML onto classes for XmlSerializer. Server is the root element, with a
' Slots child, the Vehicles, Mods and Fields container elements, and scalar attributes; each
' nested class describes one element type. A Decimal or Boolean cannot be Nothing, so values
' paired with a ...Specified Boolean use that flag to report whether the attribute was present.
' Attributes declared as xs:integer are kept as String and are never parsed here. FS19Controller
' reads Slots and Vehicles from the result.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Xml.Serialization
Namespace Objects.FS19.XML


''' <summary>
''' The root element is matched by the class name Server with no XML namespace. AnonymousType stops
''' the type from being named in a schema, and IsNullable False rules out an xsi:nil root.
''' </summary>
<GeneratedCodeAttribute("xsd", "4.8.3928.0")> _
<SerializableAttribute()> _
<DebuggerStepThroughAttribute()> _
<DesignerCategoryAttribute("code")> _
<XmlTypeAttribute(AnonymousType:=True)> _
<XmlRootAttribute([Namespace]:="", IsNullable:=False)> _
Public Class Server
		
		''' <summary>
		''' Holds the single Slots child element and stays Nothing when that element is absent.
		''' </summary>
		Private slotsField As ServerSlots
		
		''' <summary>
		''' Filled from the Vehicles container, one entry per Vehicle child; the Vehicles property
		''' below sets the wrapping rules.
		''' </summary>
		Private vehiclesField() As ServerVehicle
		
		Private modsField() As ServerMod
		
		''' <summary>
		''' Filled from the Fields container, one entry per Field child.
		''' </summary>
		Private fieldsField() As ServerField
		
		Private gameField As String
		
		Private versionField As String
		
		Private serverField As String
		
		Private nameField As String
		
		Private mapNameField As String
		
		''' <summary>
		''' A String rather than a number because the attribute is declared as xs:integer, which has
		''' no size limit; parse it before doing arithmetic.
		''' </summary>
		Private moneyField As String
		
		Private dayTimeField As Decimal
		
		''' <summary>
		''' The serializer sets this to True only when the dayTime attribute is present. While it is
		''' False, dayTime reads 0 and is left out when writing.
		''' </summary>
		Private dayTimeFieldSpecified As Boolean
		
		Private mapOverviewFilenameField As String
		
		Private mapSizeField As String
		
		'''<remarks/>
    <XmlElementAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
Public Property Slots() As ServerSlots
			Get
				' Unqualified form means the Slots child is matched by its bare name, without a
				' namespace prefix.
				Return Me.slotsField
			End Get
			Set
				Me.slotsField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     XmlArrayItemAttribute("Vehicle", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
Public Property Vehicles() As ServerVehicle()
			Get
				' XmlArray makes Vehicles a wrapper element whose Vehicle children become the
				' array items. A missing wrapper leaves Nothing, and an empty wrapper gives a
				' zero-length array; IsNullable False on the items rules out xsi:nil entries.
				Return Me.vehiclesField
			End Get
			Set
				Me.vehiclesField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     XmlArrayItemAttribute("Mod", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
Public Property Mods() As ServerMod()
			Get
				' Same wrapping as Vehicles, with Mod children as the items.
				Return Me.modsField
			End Get
			Set
				Me.modsField = Value
			End Set
		End Property
		
    <XmlArrayAttribute(Form:=System.Xml.Schema.XmlSchemaForm.Unqualified), _
     XmlArrayItemAttribute("Field", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified, IsNullable:=False)> _
Public Property Fields() As ServerField()
			Get
				' Same wrapping as Vehicles, with Field children as the items.
				Return Me.fieldsField
			End Get
			Set
				Me.fieldsField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property game() As String
			Get
				' game, version, server, name and mapName are plain string attributes on the root,
				' and a missing one reads as Nothing.
				Return Me.gameField
			End Get
			Set
				Me.gameField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property version() As String
			Get
				Return Me.versionField
			End Get
			Set
				Me.versionField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property server() As String
			Get
				Return Me.serverField
			End Get
			Set
				Me.serverField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property name() As String
			Get
				Return Me.nameField
			End Get
			Set
				Me.nameField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property mapName() As String
			Get
				Return Me.mapNameField
			End Get
			Set
				Me.mapNameField = Value
			End Set
		End Property
		
    <XmlAttributeAttribute(DataType:="integer")> _
Public Property money() As String
			Get
				' Raw xs:integer text, for example "12500", with no range or format check here.
				Return Me.moneyField
			End Get
			Set
				Me.moneyField = Value
			End Set
		End Property
		
		'''<remarks/>
		<XmlAttributeAttribute()> _
		Public Property dayTime() As Decimal
			Get
				' Keeps 0 when the attribute is missing; only dayTimeSpecified tells that case
				' apart from a real 0.
				Return Me.dayTimeField
			End Get
			Set
				Me.dayTimeField = Value
			End Set
		End Property
		
		'''<remarks/>
		<XmlIgnoreAttribute()> _
		Public Property dayTimeSpecified() As Boolean
			Get
				' XmlIgnore keeps this flag out of the XML itself; the serializer links it to
				' dayTime through the name pattern.
				Return Me.dayTimeFieldSpecified
			End Get
			Set
				Me.dayTimeFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
		<XmlAttributeAttribute()> _
		Public Property mapOverviewFilename() As String
			Get
				' A plain string attribute, taken as written.
				Return Me.mapOverviewFilenameField
			End Get
			Set
				Me.mapOverviewFilenameField = Value
			End Set
		End Property
		
    <XmlAttributeAttribute(DataType:="integer")> _
Public Property mapSize() As String
			Get
				' xs:integer text like money, kept unparsed.
				Return Me.mapSizeField
			End Get
			Set
				Me.mapSizeField = Value
			End Set
		End Property
	End Class
    
	    ''' <summary>
	    ''' Content of the Slots element: the capacity and numUsed attributes plus the repeated
	    ''' Player children. Both counts stay as raw text and are not checked against the number of
	    ''' Player entries.
	    ''' </summary>
	    <GeneratedCodeAttribute("xsd", "4.8.3928.0")> _
    <SerializableAttribute()> _
    <DebuggerStepThroughAttribute()> _
    <DesignerCategoryAttribute("code")> _
    <XmlTypeAttribute(AnonymousType:=True)> _
    Public Class ServerSlots
		
		''' <summary>
		''' XmlElement on an array means the Player elements sit directly under Slots with no
		''' wrapper, and each one adds one entry.
		''' </summary>
		Private playerField() As ServerSlotsPlayer
		
		Private capacityField As String
		
		Private numUsedField As String
		
		'''<remarks/>
    <XmlElementAttribute("Player", Form:=System.Xml.Schema.XmlSchemaForm.Unqualified)> _
Public Property Player() As ServerSlotsPlayer()
			Get
				Return Me.playerField
			End Get
			Set
				Me.playerField = Value
			End Set
		End Property
		
    <XmlAttributeAttribute(DataType:="integer")> _
Public Property capacity() As String
			Get
				Return Me.capacityField
			End Get
			Set
				Me.capacityField = Value
			End Set
		End Property
		
    <XmlAttributeAttribute(DataType:="integer")> _
Public Property numUsed() As String
			Get
				Return Me.numUsedField
			End Get
			Set
				Me.numUsedField = Value
			End Set
		End Property
	End Class
    
    ''' <summary>
    ''' One Player element, with flags and position as attributes and the player's name as its text.
    ''' </summary>
    <GeneratedCodeAttribute("xsd", "4.8.3928.0")> _
    <SerializableAttribute()> _
    <DebuggerStepThroughAttribute()> _
    <DesignerCategoryAttribute("code")> _
    <XmlTypeAttribute(AnonymousType:=True)> _
    Public Class ServerSlotsPlayer
		
		''' <summary>
		''' Has no Specified partner, so a missing isUsed attribute reads as False and
		''' FS19Controller then skips the slot.
		''' </summary>
		Private isUsedField As Boolean
		
		Private isAdminField As Boolean
		
		''' <summary>
		''' Tracks whether isAdmin was present. FS19Controller reads isAdmin alone, so an absent
		''' attribute and false both give a non-admin player.
		''' </summary>
		Private isAdminFieldSpecified As Boolean
		
		''' <summary>
		''' Decimal in the XML. FS19Controller converts it with Convert.ToInt32, which throws
		''' OverflowException outside the Integer range.
		''' </summary>
		Private uptimeField As Decimal
		
		Private uptimeFieldSpecified As Boolean
		
		Private xField As Decimal
		
		''' <summary>
		''' xSpecified, ySpecified and zSpecified are passed to FS19Controller together with x, y
		''' and z, so an absent coordinate can be told apart from 0.
		''' </summary>
		Private xFieldSpecified As Boolean
		
		Private yField As Decimal
		
		Private yFieldSpecified As Boolean
		
		Private zField As Decimal
		
		Private zFieldSpecified As Boolean
		
		''' <summary>
		''' XmlText binds the text between the Player tags, and FS19Controller uses it as the player
		''' name.
		''' </summary>
		Private valueField As String
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property isUsed() As Boolean
			Get
				Return Me.isUsedField
			End Get
			Set
				Me.isUsedField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property isAdmin() As Boolean
			Get
				Return Me.isAdminField
			End Get
			Set
				Me.isAdminField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property isAdminSpecified() As Boolean
			Get
				Return Me.isAdminFieldSpecified
			End Get
			Set
				Me.isAdminFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property uptime() As Decimal
			Get
				Return Me.uptimeField
			End Get
			Set
				Me.uptimeField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property uptimeSpecified() As Boolean
			Get
				Return Me.uptimeFieldSpecified
			End Get
			Set
				Me.uptimeFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property x() As Decimal
			Get
				Return Me.xField
			End Get
			Set
				Me.xField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property xSpecified() As Boolean
			Get
				Return Me.xFieldSpecified
			End Get
			Set
				Me.xFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property y() As Decimal
			Get
				Return Me.yField
			End Get
			Set
				Me.yField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property ySpecified() As Boolean
			Get
				Return Me.yFieldSpecified
			End Get
			Set
				Me.yFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property z() As Decimal
			Get
				Return Me.zField
			End Get
			Set
				Me.zField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property zSpecified() As Boolean
			Get
				Return Me.zFieldSpecified
			End Get
			Set
				Me.zFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlTextAttribute()> _
Public Property Value() As String
			Get
				Return Me.valueField
			End Get
			Set
				Me.valueField = Value
			End Set
		End Property
	End Class
	
	    ''' <summary>
	    ''' One Vehicle element; all of its data is in attributes and it has no text content.
	    ''' </summary>
	    <GeneratedCodeAttribute("xsd", "4.8.3928.0")> _
    <SerializableAttribute()> _
    <DebuggerStepThroughAttribute()> _
    <DesignerCategoryAttribute("code")> _
    <XmlTypeAttribute(AnonymousType:=True)> _
    Public Class ServerVehicle
		
		Private nameField As String
		
		Private categoryField As String
		
		Private typeField As String
		
		Private xField As Decimal
		
		''' <summary>
		''' Each coordinate carries its own Specified flag, so a vehicle can report x and z without
		''' y.
		''' </summary>
		Private xFieldSpecified As Boolean
		
		Private yField As Decimal
		
		Private yFieldSpecified As Boolean
		
		Private zField As Decimal
		
		Private zFieldSpecified As Boolean
		
		''' <summary>
		''' fillLevels and fillTypes are single attribute strings, and any list inside them is left
		''' unsplit.
		''' </summary>
		Private fillLevelsField As String
		
		Private fillTypesField As String
		
		Private controllerField As String
		
		''' <summary>
		''' Has no Specified partner, so a missing isAIActive attribute reads as False.
		''' </summary>
		Private isAIActiveField As Boolean
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property name() As String
			Get
				Return Me.nameField
			End Get
			Set
				Me.nameField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property category() As String
			Get
				Return Me.categoryField
			End Get
			Set
				Me.categoryField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property [type]() As String
			Get
				Return Me.typeField
			End Get
			Set
				Me.typeField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property x() As Decimal
			Get
				Return Me.xField
			End Get
			Set
				Me.xField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property xSpecified() As Boolean
			Get
				Return Me.xFieldSpecified
			End Get
			Set
				Me.xFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property y() As Decimal
			Get
				Return Me.yField
			End Get
			Set
				Me.yField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property ySpecified() As Boolean
			Get
				Return Me.yFieldSpecified
			End Get
			Set
				Me.yFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property z() As Decimal
			Get
				Return Me.zField
			End Get
			Set
				Me.zField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property zSpecified() As Boolean
			Get
				Return Me.zFieldSpecified
			End Get
			Set
				Me.zFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property fillLevels() As String
			Get
				Return Me.fillLevelsField
			End Get
			Set
				Me.fillLevelsField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property fillTypes() As String
			Get
				Return Me.fillTypesField
			End Get
			Set
				Me.fillTypesField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property controller() As String
			Get
				Return Me.controllerField
			End Get
			Set
				Me.controllerField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property isAIActive() As Boolean
			Get
				Return Me.isAIActiveField
			End Get
			Set
				Me.isAIActiveField = Value
			End Set
		End Property
	End Class
	
	    ''' <summary>
	    ''' One Mod element: name, author, hash and version attributes plus text content in Value.
	    ''' All are strings, and version and hash are not parsed.
	    ''' </summary>
	    <GeneratedCodeAttribute("xsd", "4.8.3928.0")> _
    <SerializableAttribute()> _
    <DebuggerStepThroughAttribute()> _
    <DesignerCategoryAttribute("code")> _
    <XmlTypeAttribute(AnonymousType:=True)> _
    Public Class ServerMod
		
		Private nameField As String
		
		Private authorField As String
		
		Private hashField As String
		
		Private versionField As String
		
		Private valueField As String
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property name() As String
			Get
				Return Me.nameField
			End Get
			Set
				Me.nameField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property author() As String
			Get
				Return Me.authorField
			End Get
			Set
				Me.authorField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property hash() As String
			Get
				Return Me.hashField
			End Get
			Set
				Me.hashField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property version() As String
			Get
				Return Me.versionField
			End Get
			Set
				Me.versionField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlTextAttribute()> _
Public Property Value() As String
			Get
				Return Me.valueField
			End Get
			Set
				Me.valueField = Value
			End Set
		End Property
	End Class
    
    ''' <summary>
    ''' One Field element, with x and z positions but no y. owned, area, xPos and zPos each carry a
    ''' Specified flag, while number and price are xs:integer text kept as String.
    ''' </summary>
    <GeneratedCodeAttribute("xsd", "4.8.3928.0")> _
    <SerializableAttribute()> _
    <DebuggerStepThroughAttribute()> _
    <DesignerCategoryAttribute("code")> _
    <XmlTypeAttribute(AnonymousType:=True)> _
    Public Class ServerField
		
		Private nameField As String
		
		Private numberField As String
		
		Private ownedField As Boolean
		
		''' <summary>
		''' False when owned was absent; owned then also reads False, so check this flag to tell
		''' "not owned" from "not reported".
		''' </summary>
		Private ownedFieldSpecified As Boolean
		
		Private areaField As Decimal
		
		Private areaFieldSpecified As Boolean
		
		''' <summary>
		''' Raw xs:integer text, like number, and not converted to a numeric type.
		''' </summary>
		Private priceField As String
		
		Private xPosField As Decimal
		
		Private xPosFieldSpecified As Boolean
		
		Private zPosField As Decimal
		
		Private zPosFieldSpecified As Boolean
		
		Private valueField As String
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property name() As String
			Get
				Return Me.nameField
			End Get
			Set
				Me.nameField = Value
			End Set
		End Property
		
    <XmlAttributeAttribute(DataType:="integer")> _
Public Property number() As String
			Get
				Return Me.numberField
			End Get
			Set
				Me.numberField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property owned() As Boolean
			Get
				Return Me.ownedField
			End Get
			Set
				Me.ownedField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property ownedSpecified() As Boolean
			Get
				Return Me.ownedFieldSpecified
			End Get
			Set
				Me.ownedFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property area() As Decimal
			Get
				Return Me.areaField
			End Get
			Set
				Me.areaField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property areaSpecified() As Boolean
			Get
				Return Me.areaFieldSpecified
			End Get
			Set
				Me.areaFieldSpecified = Value
			End Set
		End Property
		
    <XmlAttributeAttribute(DataType:="integer")> _
Public Property price() As String
			Get
				Return Me.priceField
			End Get
			Set
				Me.priceField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property xPos() As Decimal
			Get
				Return Me.xPosField
			End Get
			Set
				Me.xPosField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property xPosSpecified() As Boolean
			Get
				Return Me.xPosFieldSpecified
			End Get
			Set
				Me.xPosFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlAttributeAttribute()> _
Public Property zPos() As Decimal
			Get
				Return Me.zPosField
			End Get
			Set
				Me.zPosField = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlIgnoreAttribute()> _
Public Property zPosSpecified() As Boolean
			Get
				Return Me.zPosFieldSpecified
			End Get
			Set
				Me.zPosFieldSpecified = Value
			End Set
		End Property
		
		'''<remarks/>
    <XmlTextAttribute()> _
Public Property Value() As String
			Get
				' XmlText binds the text inside the Field element, which holds no attribute data.
				Return Me.valueField
			End Get
			Set
				Me.valueField = Value
			End Set
		End Property
	End Class
End Namespace
