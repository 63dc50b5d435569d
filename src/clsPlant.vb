''' <summary>
''' Holds one plant's attributes (model, type, name, numeric stats, attach target, visibility and a
''' grid position) as a serializable record, plus a list of attached objects in arObj. Callers read
''' and write it through plain properties. CopyTo overwrites another instance field by field, so two
''' plants can share the same settings without sharing the instance.
''' </summary>
<Serializable()> Public Class clsPlant
	Inherits clsConst

	Private iPlantModel As Integer
	Private ePlantType As PLANT_TYPE = PLANT_TYPE.NONE
	Private strName As String
	Private iTipNo As Integer
	Private bRare As Byte
	Private bClearRate As Byte
	Private iEntropy As Integer
	''' <summary>
	''' Stored as a Byte although Index is exposed as Integer. The setter converts with CByte, which
	''' throws OverflowException for values that round outside 0 to 255, for example 300.
	''' </summary>
	Private bIndex As Byte
	Private iParam1 As Integer
	Private eAttachTarget As ATTACH_TYPE
	''' <summary>
	''' CopyTo copies the element references, so after a copy both plants point at the same
	''' contained objects.
	''' </summary>
	Public arObj As ArrayList
	Private bVisible As Boolean
	Private iY As Integer
	Private iX As Integer

	Public Sub New(ByVal m As Integer)
		iPlantModel = m
		arObj = New ArrayList
	End Sub

	Public Property Model() As Integer
		Get
			Return iPlantModel
		End Get
		Set(ByVal value As Integer)
			iPlantModel = value
		End Set
	End Property

	Public Property Type() As PLANT_TYPE
		Get
			Return ePlantType
		End Get
		Set(ByVal Value As PLANT_TYPE)
			ePlantType = Value
		End Set
	End Property

	Public Property Name() As String
		Get
			Return strName
		End Get
		Set(ByVal Value As String)
			strName = Value
		End Set
	End Property

	Public Property TipNo() As Integer
		Get
			Return iTipNo
		End Get
		Set(ByVal Value As Integer)
			iTipNo = Value
		End Set
	End Property

	Public Property Rare() As Byte
		Get
			Return bRare
		End Get
		Set(ByVal Value As Byte)
			bRare = Value
		End Set
	End Property

	Public Property ClearRate() As Byte
		Get
			Return bClearRate
		End Get
		Set(ByVal Value As Byte)
			bClearRate = Value
		End Set
	End Property

	Public Property Entropy() As Integer
		Get
			Return iEntropy
		End Get
		Set(ByVal Value As Integer)
			iEntropy = Value
		End Set
	End Property

	Public Property Index() As Integer
		Get
			Return bIndex
		End Get
		Set(ByVal Value As Integer)
			bIndex = CByte(Value)
		End Set
	End Property

	Public Property AttachTarget() As ATTACH_TYPE
		Get
			Return eAttachTarget
		End Get
		Set(ByVal Value As ATTACH_TYPE)
			eAttachTarget = Value
		End Set
	End Property

	Public Property Visible() As Boolean
		Get
			Return bVisible
		End Get
		Set(ByVal Value As Boolean)
			bVisible = Value
		End Set
	End Property

	''' <summary>
	''' Takes y before x. GetLocation hands them back in the same order through ByRef arguments.
	''' </summary>
	Public Sub SetLocation(ByVal y As Integer, ByVal x As Integer)
		iX = x : iY = y
	End Sub
	Public Sub GetLocation(ByRef y As Integer, ByRef x As Integer)
		x = iX : y = iY
	End Sub
	Public Property Param1() As Integer
		Get
			Return iParam1
		End Get
		Set(ByVal Value As Integer)
			iParam1 = Value
		End Set
	End Property

	''' <summary>
	''' plant must already exist. Its arObj is emptied and refilled, so it ends up as a separate
	''' list holding the same objects as this one.
	''' </summary>
	Public Sub CopyTo(ByRef plant As clsPlant)
		plant.Model = Model
		plant.Type = Type
		plant.Name = Name
		plant.TipNo = TipNo
		plant.Rare = Rare
		plant.ClearRate = ClearRate
		plant.Entropy = Entropy
		plant.Index = Index
		plant.Param1 = Param1
		plant.AttachTarget = AttachTarget
		plant.Visible = Visible
		plant.SetLocation(iY, iX)

		plant.arObj.Clear()
		For Each obt As Object In arObj
			plant.arObj.Add(obt)
		Next
	End Sub
End Class
