Imports System.IO
Imports System.Math

Public Module GlobalStuff
	
	Public Function VSize(v As GlobalStuff.Vector) As Single
		Return CSng(sqrt((v.X^2) + (v.Y^2) + (v.Z^2)))	
	End Function
	Public Function Normal(v As GlobalStuff.Vector) As GlobalStuff.Vector
		Return (v / VSize(v))
	End Function
	Public Function Dot(v1 As GlobalStuff.Vector, v2 As GlobalStuff.Vector) As Double
		Return (v1.X*v2.X + v1.Y*v2.Y + v1.Z*v2.Z)
	End Function
	Public Function Cross(v1 As GlobalStuff.Vector, v2 As GlobalStuff.Vector) As GlobalStuff.Vector
		Return New GlobalStuff.Vector(v1.Y*v2.Z - v1.Z*v2.Y, v1.Z*v2.X - v1.X*v2.Z, v1.X*v2.Y - v1.Y*v2.X)
	End Function
	
	Public Function GetStructValue(struct As String, var As String) As String
		'Find a variable inside a 'struct' string (rotation/vector/scale)
		var &= "="
		
		' Try to find the variable in the struct
		Dim pos As Integer = struct.IndexOf(var, System.StringComparison.OrdinalIgnoreCase)
		If pos = -1 Then
			' Variable wasn't found, return an empty String
			Return ""
		End If
		
		' The value ends at the next ',' or ')'
		pos += var.Length
		Dim endPos As Integer = struct.IndexOf(",", pos)
		Dim endPosB As Integer = struct.IndexOf(")", pos)
		If endPos = -1 Then
			' No ',' found, the value runs to the end of the string
			endPos = struct.Length
		End If
		If endPosB = -1 Then
			' No ')' found, the value runs to the end of the string
			endPosB = struct.Length
		End If
		
		Dim min As Integer = Math.Min(endPos, endPosB)
		Dim value As String = struct.Substring(pos, min - pos)
		
		' Return value
		Return value
	End Function
	
	Public Class T3DMap
		'Parser for the T3D file format
	
		Public Actors As New List(Of GlobalStuff.Actor)
		Public ThrowErrors As Boolean = True
		
		Private Sub HandleError(message As String)
			If ThrowErrors Then Throw New Exception(message)
		End Sub
		
		Public Sub ParseString(str As String)
			If str = "" Then Return
			ParseStream(New MemoryStream(StringToByteArray(str)))
		End Sub
		Public Sub ParseFile(file As String)
			ParseStream(New FileStream(file, FileMode.Open, FileAccess.Read))
		End Sub
		Public Sub ParseStream(stream As Stream)
			'Get a text reader for the file
			Using reader As New StreamReader(stream)
				
				'Proceed to parse text
				Dim CurrentActor As GlobalStuff.Actor = Nothing,
				CurrentPoly As GlobalStuff.Polygon = Nothing
				
				Do While Not reader.EndOfStream
					'Get a line
					Dim line As String = reader.ReadLine.Trim
					Dim lineLower As String = line.ToLower
					
					
					If line.StartsWith(";") Then
						'Comment
					
					ElseIf lineLower.StartsWith("begin actor") Then
						'Begin of a new actor
						CurrentActor = New Actor()
						CurrentActor.Class = GetStringAfter(line, "class=", " "c)
						CurrentActor.Name = GetStringAfter(line, "name=")
						
					ElseIf LineIsAProperty(line) AndAlso CurrentActor IsNot Nothing Then
						CurrentActor.SetProp( line.Substring(0, line.IndexOf("="c)), GetStringAfter(line, "=") )
						
					ElseIf lineLower = "end actor" Then
						'End of an actor
						
						If CurrentActor Is Nothing Then
							HandleError("Parse error: 'End Actor' used before 'Begin Actor'")
						Else
							Actors.Add( CurrentActor )
							CurrentActor = Nothing
						End If
						
					ElseIf CurrentActor IsNot Nothing AndAlso lineLower.StartsWith("begin brush") Then
						Dim name As String = GetStringAfter(line, "Name=")
						
						CurrentActor.Model = New Model()
						CurrentActor.Model.Name = name
						
					ElseIf CurrentActor IsNot Nothing AndAlso CurrentActor.Model IsNot Nothing AndAlso lineLower.StartsWith("begin polygon") Then
						'New polygon!
						CurrentPoly = New Polygon()
						If lineLower.Contains("texture=") Then
							CurrentPoly.Texture = GetStringAfter(line, "Texture=", " "c)
						End If
						If lineLower.Contains("flags=") Then
							CurrentPoly.Flags = CLng(GetStringAfter(line, "Flags=", " "c))
						End If
						If lineLower.Contains("item=") Then
							CurrentPoly.Item = GetStringAfter(line, "Item=", " "c)
						End If
						If lineLower.Contains("link=") Then
							CurrentPoly.Link = GetStringAfter(line, "Link=", " "c)
						End If
						
					'Polygon stuff
					ElseIf CurrentPoly IsNot Nothing AndAlso lineLower.StartsWith("origin") Then
						CurrentPoly.Origin = ExtractVertexFromLine(line)
					ElseIf CurrentPoly IsNot Nothing AndAlso lineLower.StartsWith("normal") Then
						CurrentPoly.Normal = ExtractVertexFromLine(line)
					ElseIf CurrentPoly IsNot Nothing AndAlso lineLower.StartsWith("textureu") Then
						CurrentPoly.TextureU = ExtractVertexFromLine(line)
					ElseIf CurrentPoly IsNot Nothing AndAlso lineLower.StartsWith("texturev") Then
						CurrentPoly.TextureV = ExtractVertexFromLine(line)
					ElseIf CurrentPoly IsNot Nothing AndAlso lineLower.StartsWith("pan") Then
						CurrentPoly.UPan = CShort(GetStringAfter(lineLower, "u=", " "c))
						CurrentPoly.VPan = CShort(GetStringAfter(lineLower, "v="))
						
					ElseIf CurrentPoly IsNot Nothing AndAlso lineLower.StartsWith("vertex") Then
						CurrentPoly.Verts.Add( ExtractVertexFromLine(line) )
						
					ElseIf CurrentPoly IsNot Nothing And lineLower.StartsWith("end polygon") Then
						'End of a polygon
						
						CurrentActor.Model.PolyList.Add( CurrentPoly )
						CurrentPoly = Nothing
						
					Else
						
					End If
				Loop
				
			End Using
			
			LoadActorInfos
		End Sub
		
		Public Shared Function FromFile(file As String) As GlobalStuff.T3DMap
			Dim result As New GlobalStuff.T3DMap(False)
			result.ParseFile(file)
			Return result
		End Function
		Public Shared Function FromString(str As String) As GlobalStuff.T3DMap
			Dim result As New GlobalStuff.T3DMap(False)
			result.ParseString(str)
			Return result
		End Function
		
		Public Function LineIsAProperty(line As String) As Boolean
			line = line.Trim
			
			Dim eqLoc As Integer = line.IndexOf("="c)
			If eqLoc = -1 Then
				'Doesn't contain the equals symbol, so it can't be a property
				Return False
				
			ElseIf line.Substring(0, eqLoc).Contains(" ") Then
				'Something is before the equals sign and it has an space, can't be a property
				Return False
				
			Else
				Return True
			End If
		End Function
		Public Shared Function ExtractVertexFromLine(line As String) As GlobalStuff.Vector
			line = line.Trim
			line = line.Substring( line.IndexOf(" "c))
			line = line.Trim
			
			Dim components As String() = line.Split(","c)
			Dim i As Integer
			For i = 0 To components.GetUpperBound(0)
				components(i) = components(i).Trim
			Next
			
			Dim result As GlobalStuff.Vector
			result.X = CSng( StrToNum(components(0)) )
			result.Y = CSng( StrToNum(components(1)) )
			result.Z = CSng( StrToNum(components(2)) )
			
			Return result
		End Function
		
		Public Sub New(Optional addDefaultActs As Boolean = False)
			If addDefaultActs Then AddDefaultActors
		End Sub
		Private Sub AddDefaultActors()
			Dim lvlInfo As New GlobalStuff.Actor("LevelInfo", "LevelInfo")
			lvlInfo.UpdateRenderInfo
			
			Dim mapBrush As New GlobalStuff.Actor("Brush", "Brush")
			mapBrush.Model = New GlobalStuff.Model
			mapBrush.Model.Name = "Brush"
			mapBrush.SetProp("Brush", "Model'MyLevel.Brush'")
			mapBrush.Info.IsBuilderBrush = True
			mapBrush.UpdateRenderInfo
			
			Me.Actors.Add(lvlInfo)
			Me.Actors.Add(mapBrush)
		End Sub
		Public Sub New(file As String)
			ParseFile(file)
		End Sub
		
		Public Function FindActor(name As String) As GlobalStuff.Actor
			'Finds a specific actor
			name = name.ToLower
			
			For Each act As GlobalStuff.Actor In Me.Actors
				If act.Name.ToLower = name Then Return act
			Next
			
			Return Nothing
		End Function
		
		Public Overrides Function ToString() As String
			SaveActorInfos()
			
			'Convert the T3D class to an UT-importable text file
			Dim indent As Integer = 0
			
			Dim result As New System.Text.StringBuilder()
			result.AppendLine("Begin Map")
			
			For Each act As GlobalStuff.Actor In Actors
				result.AppendLine(Space(indent) & "Begin Actor Class=" & act.Class & " Name=" & act.Name)
				indent += 4
				
				If act.Model IsNot Nothing Then
					result.AppendLine(Space(indent) & "Begin Brush Name=" & act.Model.Name)
					indent += 4
					
					result.AppendLine(Space(indent) & "Begin PolyList")
					indent += 4
					
					For Each poly As GlobalStuff.Polygon In act.Model.PolyList
						result.Append(Space(indent) & "Begin Polygon")
						If poly.Flags <> 0 Then
							result.Append(" Flags=" & poly.Flags)
						End If
						If poly.Texture <> "" Then
							result.Append(" Texture=" & poly.Texture)
						End If
						If poly.Item <> "" Then
							result.Append(" Item=" & poly.Item)
						End If
						If poly.Link <> "" Then
							result.Append(" Link=" & poly.Link)
						End If
						result.AppendLine()
						indent += 4
						
						If poly.Origin <> GlobalStuff.Vector.Zero Then
							result.AppendLine(Space(indent) & "Origin " & poly.Origin.ToBrushString)
						End If
						If poly.Normal <> GlobalStuff.Vector.Zero Then
							result.AppendLine(Space(indent) & "Normal " & poly.Normal.ToBrushString)
						End If
						If poly.TextureU <> GlobalStuff.Vector.Zero Then
							result.AppendLine(Space(indent) & "TextureU " & poly.TextureU.ToBrushString)
						End If
						If poly.TextureV <> GlobalStuff.Vector.Zero Then
							result.AppendLine(Space(indent) & "TextureV " & poly.TextureV.ToBrushString)
						End If
						If poly.UPan <> 0 Or poly.VPan <> 0 Then
							result.AppendLine(Space(indent) & "Pan U=" & poly.UPan & " V=" & poly.VPan)
						End If
						
						For Each ver As GlobalStuff.Vector In poly.Verts
							result.AppendLine(Space(indent) & "Vertex " & ver.ToBrushString())
						Next
						
						indent -= 4
						result.AppendLine(Space(indent) & "End Polygon")
					Next
					
					indent -= 4
					result.AppendLine(Space(indent) & "End PolyList")
					
					indent -= 4
					result.AppendLine(Space(indent) & "End Brush")
				End If
				
				For Each prop As GlobalStuff.Property In act.Properties
					If Not StrEq(prop.Name, "Name") And Not StrEq(prop.Name, "Class") Then
						result.AppendLine(Space(indent) & prop.Name & "=" & prop.Value)
					End If
				Next
				
				indent -= 4
				result.AppendLine(Space(indent) & "End Actor")
			Next
			
			result.AppendLine("End Map")
			
			Return result.ToString()
		End Function
		Public Sub Save(file As String)
			'Save the T3D
			System.IO.File.WriteAllText(file, Me.ToString())
		End Sub
		
		Private Sub LoadActorInfos()
			'Loads useful data from the actors
			Dim foundOne As Boolean = False
			For Each act As GlobalStuff.Actor In Actors
				'To simulate UT, ensure only one brush is the builder one
				If Not foundOne And (act.Class = "Brush") Then
					foundOne = True
					act.Info.IsBuilderBrush = True
					
				End If
				
				act.LoadActorInfo
			Next
		End Sub
		Private Sub SaveActorInfos()
			'Save properties
			For Each act As GlobalStuff.Actor In Actors
				act.SaveActorInfo
			Next
		End Sub
		
		
	End Class
	
	Public Class RenderedModel
		'A structure of polies that is used in the render downstairs
		'This model only consists of locations where to draw a polygon, the texture is ignored
		
		Public Color As GlobalStuff.EBrushColor
		Public Polys As New List(Of GlobalStuff.RenderedPoly)
		
	End Class
	Public Class RenderedPoly
		'This object is to save CPU/GPU
		'Locations to draw the polygon
		
		Public Verts() As PointF
		
	End Class
	
	Public Class Actor
		'Think of an actor as a named set of properties
		'Some values need special treatment, such as location, rotation, scale, and polylist
		
		Public Properties As New List(Of GlobalStuff.Property)
		Public Model As GlobalStuff.Model
		Public Info As New GlobalStuff.ActorInfo
		Public Name As String
		Public [Class] As String
		
		Public Sub SetProp(name As String, value As String)
			Dim prop As Integer = FindProp(name)
			If prop = -1 Then
				'Create a new one
				Properties.Add(New GlobalStuff.Property(name, value))
			Else
				Dim existing As GlobalStuff.Property = Properties(prop)
				existing.Value = value
				Properties(prop) = existing
			End If
		End Sub
		Public Function FindProp(name As String) As Integer
			For i As Integer = 0 To Properties.Count - 1
				Dim prop As GlobalStuff.Property = Properties(i)
				If prop.Name = name Then Return i
			Next
			
			For i As Integer = 0 To Properties.Count - 1
				Dim prop As GlobalStuff.Property = Properties(i)
				If StrEq(prop.Name, name) Then Return i
			Next
			
			Return -1
		End Function
		Public Function PropExists(name As String) As Boolean
			Return FindProp(name) <> -1
		End Function
		Public Function GetProp(name As String) As String
			Dim index As Integer = FindProp(name)
			If index = -1 Then Return "" Else Return Properties(index).Value
		End Function
		
		Public Sub New(className As String, name As String)
			Me.Name = name
			Me.Class = className
		End Sub
		Public Sub New()
		End Sub
		
		Public Sub SaveActorInfo()
			'Updates properties requiring changes using the ActorInfo values
			SetProp("Location", Me.Info.Location.ToString)
			SetProp("PrePivot", Me.Info.PrePivot.ToString)
			SetProp("Rotation", Me.Info.Rotation.ToString)
			If Me.Model IsNot Nothing Then
				SetProp("MainScale", Me.Info.MainScale.ToString)
				SetProp("PostScale", Me.Info.PostScale.ToString)
			End If
		End Sub
		
		Public Sub LoadActorInfo()
			'Reads the properties requiring changes back into the ActorInfo values
			Me.Info.Location = New GlobalStuff.Vector(GetProp("Location"), 0, 0, 0)
			Me.Info.PrePivot = New GlobalStuff.Vector(GetProp("PrePivot"), 0, 0, 0)
			Me.Info.Rotation = New GlobalStuff.Rotator(GetProp("Rotation"))
			Me.Info.MainScale = LoadScale(GetProp("MainScale"))
			Me.Info.PostScale = LoadScale(GetProp("PostScale"))
			Me.Info.IsHiddenEd = StrEq(GetProp("bHiddenEd"), "True")
			Me.Info.IsMover = StrEq(Me.Class, "Mover")
			UpdateRenderInfo
		End Sub
		Private Shared Function LoadScale(propString As String) As GlobalStuff.Scale
			'The form Scale.ToString writes; what is absent stays as in the identity
			Dim result As GlobalStuff.Scale = GlobalStuff.Scale.Identity
			result.Factor = New GlobalStuff.Vector(propString, 1, 1, 1)
			Dim axis As String = GetStructValue(propString, "SheerAxis")
			If axis <> "" Then result.SheerAxis = CType([Enum].Parse(GetType(ESheerAxis), axis, True), ESheerAxis)
			Dim rate As String = GetStructValue(propString, "SheerRate")
			If rate <> "" Then result.SheerRate = CSng(StrToNum(rate))
			Return result
		End Function
		
		Public Sub UpdateRenderInfo()
			'Works out where and how the actor is drawn
			If Me.Model Is Nothing Then
				Me.Info.RenderedSprite = GetSprite()
				Me.Info.SpriteSize = New SizeF(Me.Info.RenderedSprite.Width, Me.Info.RenderedSprite.Height)
				Me.Info.RenderedBounds = New RectangleF(Me.Info.Location.X - Me.Info.SpriteSize.Width / 2, Me.Info.Location.Y - Me.Info.SpriteSize.Height / 2, Me.Info.SpriteSize.Width, Me.Info.SpriteSize.Height)
				Return
			End If
			
			'The model is placed the same way TransformPermamently places it, on a copy
			Dim placed As GlobalStuff.Model = Me.Model.Clone
			placed.TransformPermamently(Me, True)
			
			Dim rendered As New GlobalStuff.RenderedModel()
			Dim bounds As RectangleF = RectangleF.Empty
			Dim first As Boolean = True
			For Each poly As GlobalStuff.Polygon In placed.PolyList
				Dim rPoly As New GlobalStuff.RenderedPoly()
				rPoly.Verts = poly.Verts.ConvertAll(Function(v) New PointF(v.X, v.Y)).ToArray
				For Each pt As PointF In rPoly.Verts
					If first Then
						bounds = New RectangleF(pt, SizeF.Empty)
						first = False
					Else
						bounds = RectangleF.FromLTRB(Min(bounds.Left, pt.X), Min(bounds.Top, pt.Y), Max(bounds.Right, pt.X), Max(bounds.Bottom, pt.Y))
					End If
				Next
				rendered.Polys.Add(rPoly)
			Next
			
			If Me.Info.IsMover Then
				rendered.Color = EBrushColor.Mover
			ElseIf GetProp("CsgOper") = "CSG_Subtract" Then
				rendered.Color = EBrushColor.Subtract
			ElseIf GetProp("CsgOper") = "CSG_Add" Then
				Select Case GetSolidity()
					Case ESolidity.Semisolid
						rendered.Color = EBrushColor.Semisolid
					Case ESolidity.Nonsolid
						rendered.Color = EBrushColor.Nonsolid
					Case Else
						rendered.Color = EBrushColor.Add
				End Select
			Else
				rendered.Color = EBrushColor.None
			End If
			
			Me.Info.RenderedModel = rendered
			Me.Info.RenderedBounds = bounds
		End Sub
		Private Function GetSprite() As Bitmap
			Select Case Me.Class
				Case "Light" : Return My.Resources.S_Light
				Case "PlayerStart" : Return My.Resources.S_Player
				Case "ZoneInfo" : Return My.Resources.S_ZoneInfo
				Case "Trigger" : Return My.Resources.S_Trigger
				Case "Teleporter" : Return My.Resources.S_Teleport
				Case "SpecialEvent" : Return My.Resources.S_SpecialEvent
				Case "Counter" : Return My.Resources.S_Counter
				Case "Dispatcher" : Return My.Resources.S_Dispatcher
				Case "PatrolPoint" : Return My.Resources.S_Patrol
				Case "InterpolationPoint" : Return My.Resources.S_Interp
				Case "Keypoint" : Return My.Resources.S_Keypoint
				Case "AlarmPoint" : Return My.Resources.S_Alarm
				Case "AmbientSound" : Return My.Resources.S_Ambient
				Case "SpawnPoint" : Return My.Resources.S_SpawnP
				Case "Pawn" : Return My.Resources.S_Pawn
				Case "Inventory" : Return My.Resources.S_Inventory
				Case "Pickup" : Return My.Resources.S_Pickup
				Case "Weapon" : Return My.Resources.S_Weapon
				Case "Ammo" : Return My.Resources.S_Ammo
				Case Else : Return My.Resources.S_Actor
			End Select
		End Function
		
		Public Sub TransformPermamently(complete As Boolean)
			'Moves the transform into the verts, so the brush stays where it is drawn
			Me.Model.TransformPermamently(Me, complete)
			Me.Info.Rotation = New GlobalStuff.Rotator(0, 0, 0)
			Me.Info.MainScale = GlobalStuff.Scale.Identity
			Me.Info.PostScale = GlobalStuff.Scale.Identity
			If complete Then
				Me.Info.Location = GlobalStuff.Vector.Zero
				Me.Info.PrePivot = GlobalStuff.Vector.Zero
			End If
			UpdateRenderInfo
		End Sub
		
		Public Function Clone() As GlobalStuff.Actor
			Dim result As New GlobalStuff.Actor([Class], Name)
			result.Properties.AddRange( Properties )
			If Model IsNot Nothing Then result.Model = Model.Clone
			result.Info = Me.Info.Clone
			Return result
		End Function
		
		Public Sub SetSolidity(solidity As ESolidity)
			Dim flags As Long
			If PropExists("PolyFlags") Then
				flags = CLng(GetProp("PolyFlags"))
			Else
				flags = 0
			End If
			
			If solidity = ESolidity.Solid Then
				' Disable "Nonsolid" (8) and "Semisolid" (32)
				flags = flags And (Not 8) And (Not 32)
				
			ElseIf solidity = ESolidity.Semisolid Then
				' Disable "Nonsolid" (8), enable "Semisolid" (32)
				flags = (flags Or 32) And (Not 8)
				
			ElseIf solidity = ESolidity.Nonsolid Then
				' Disable "Semisolid" (32), enable "Nonsolid" (8)
				flags = (flags Or 8) And (Not 32)
				
			End If
			SetProp("PolyFlags", CStr(flags))
		End Sub
		Public Function GetSolidity() As GlobalStuff.ESolidity
			Dim flags As Long
			If PropExists("PolyFlags") Then
				flags = CLng(GetProp("PolyFlags"))
			Else
				flags = 0
			End If
			
			Dim solid As Long = (flags And 40)
			If solid = 32 Then
				Return ESolidity.Semisolid
			ElseIf solid = 8 Then
				Return ESolidity.Nonsolid
			Else
				Return ESolidity.Solid
			End If
		End Function
		
	End Class
	
	Public Class Model
		'A Brush consist of a list of polygons
		
		Public Name As String
		Public PolyList As New List(Of GlobalStuff.Polygon)
		
		Public Function Clone() As GlobalStuff.Model
			Dim result As New GlobalStuff.Model()
			result.Name = Me.Name
			For i As Integer = 0 To PolyList.Count - 1
				result.PolyList.Add( PolyList(i).Clone() )
			Next
			Return result
		End Function
		
		Public Sub Tesselate()
			'Makes every polygon in the PolyList a triangle by creating NV-2 new polies
			'This doesn't guarantee the model being convex or concave
			' It just makes it easier to import into other programs
			
			Dim newPolys As New List(Of GlobalStuff.Polygon)
			
			For Each poly As GlobalStuff.Polygon In PolyList
				For i As Integer = 1 To poly.Verts.Count - 2
					' Create a new polygon
					Dim newPoly As New GlobalStuff.Polygon()
					
					' Copy the properties
					newPoly.Flags = poly.Flags
					newPoly.Item = poly.Item
					newPoly.Link = poly.Link
					newPoly.Normal = poly.Normal
					newPoly.Origin = poly.Origin
					newPoly.Texture = poly.Texture
					newPoly.TextureU = poly.TextureU
					newPoly.TextureV = poly.TextureV
					newPoly.UPan = poly.UPan
					newPoly.VPan = poly.VPan
					
					' Add vertexes
					newPoly.Verts.Add( poly.Verts(0) )
					newPoly.Verts.Add( poly.Verts(i) )
					newPoly.Verts.Add( poly.Verts(i + 1) )
					
					' Add the new polygon
					newPolys.Add( newPoly )
					
				Next
			Next
			
			' Replace the polylist
			Me.PolyList = newPolys
		End Sub
		
		Public Sub CalcNormals()
			For Each poly As GlobalStuff.Polygon In PolyList
				If poly.Verts.Count >= 3 Then
					poly.Normal = Normal( Cross(poly.Verts(1) - poly.Verts(0), poly.Verts(2) - poly.Verts(0)) )
				End If
			Next
		End Sub
		
		Public Sub TransformPermamently(actor As Actor, complete As Boolean)
			'This moves the locations of the verts
			
			'Sheer is not working fine!
			
			'This change, if complete = true permamently changes the position, rotation and scale
			' of all the polygons in the brush to the Actor.Info values
			
			Dim applyTransform = Sub(ByRef pt As Vector, isVector As Boolean)
				If Not isVector Then
					pt -= actor.Info.PrePivot
				End If
				
				pt *= actor.Info.MainScale.Factor
				pt = pt.Sheer(actor.Info.MainScale.SheerAxis, actor.Info.MainScale.SheerRate)
				
				pt = pt.Rotate(actor.Info.Rotation)
				
				pt *= actor.Info.PostScale.Factor
				pt = pt.Sheer(actor.Info.PostScale.SheerAxis, actor.Info.PostScale.SheerRate)
				
				If Not isVector Then
					If Not complete Then pt += actor.Info.PrePivot
					If complete Then pt += actor.Info.Location
				End If
			End Sub
			
			For Each poly As GlobalStuff.Polygon In Me.PolyList
				applyTransform(poly.Origin, False)
				If poly.Normal <> GlobalStuff.Vector.Zero Then applyTransform(poly.Normal, True) : poly.Normal = GlobalStuff.Normal(poly.Normal)
				applyTransform(poly.TextureU, True)
				applyTransform(poly.TextureV, True)
				
				For i As Integer = 0 To poly.Verts.Count - 1
					Dim v As GlobalStuff.Vector = poly.Verts(i)
					applyTransform(v, False)
					poly.Verts(i) = v
				Next
			Next
			
		End Sub
		
	End Class
	Public Class Polygon
		
		Public Texture, Link, Item As String
		Public Flags As Long
		Public Origin As GlobalStuff.Vector
		Public Normal As GlobalStuff.Vector
		Public TextureU As GlobalStuff.Vector
		Public TextureV As GlobalStuff.Vector
		Public UPan, VPan As Short
		Public Verts As New List(Of GlobalStuff.Vector)
		
		Public Sub ResetOrigin()
			'Sets the Origin value to the average of all the vertex locations
			
			Dim totals As GlobalStuff.Vector = GlobalStuff.Vector.Zero
			For Each v As GlobalStuff.Vector In Verts
				totals += v
			Next
			totals /= Verts.Count
			
			Origin = totals
		End Sub
		
		Public Function Clone() As GlobalStuff.Polygon
			Dim result = DirectCast(Me.MemberwiseClone(), GlobalStuff.Polygon)
			result.Verts = New List(Of GlobalStuff.Vector)
			result.Verts.AddRange(Verts)
			Return result
		End Function
		
	End Class
	
	Public Structure Vector
		'A vector is best described as a point in 3d space
		'It's also used to move geometry
		Public X, Y, Z As Single
		
		Public Sub New(x As Single, y As Single, z As Single)
			Me.X = x
			Me.Y = y
			Me.Z = z
		End Sub
		Public Sub New(propString As String, defX As Single, defY As Single, defZ As Single)
			Dim strX, strY, strZ As String
			strX = GetStructValue(propString, "X")
			strY = GetStructValue(propString, "Y")
			strZ = GetStructValue(propString, "Z")
			
			If strX = "" Then strX = CStr(defX)
			If strY = "" Then strY = CStr(defY)
			If strZ = "" Then strZ = CStr(defZ)
			
			Me.X = StrToNum(strX)
			Me.Y = StrToNum(strY)
			Me.Z = StrToNum(strZ)
		End Sub
		
		Public Shared Operator+ (lhs As GlobalStuff.Vector, rhs As GlobalStuff.Vector) As GlobalStuff.Vector
			'Addition
			Return New GlobalStuff.Vector(lhs.X + rhs.X, lhs.Y + rhs.Y, lhs.Z + rhs.Z)
		End Operator
		Public Shared Operator- (lhs As GlobalStuff.Vector, rhs As GlobalStuff.Vector) As GlobalStuff.Vector
			'Subtraction
			Return New GlobalStuff.Vector(lhs.X - rhs.X, lhs.Y - rhs.Y, lhs.Z - rhs.Z)
		End Operator
		Public Shared Operator* (lhs As GlobalStuff.Vector, rhs As Single) As GlobalStuff.Vector
			'Multiply by a single value
			Return New GlobalStuff.Vector(lhs.X * rhs, lhs.Y * rhs, lhs.Z * rhs)
		End Operator
		Public Shared Operator* (lhs As Single, rhs As GlobalStuff.Vector) As GlobalStuff.Vector
			'For commutativity
			Return New GlobalStuff.Vector(rhs.X * lhs, rhs.Y * lhs, rhs.Z * lhs)
		End Operator
		Public Shared Operator* (lhs As GlobalStuff.Vector, rhs As GlobalStuff.Vector) As GlobalStuff.Vector
			'Scales the left vector by the right vector
			Return New GlobalStuff.Vector(rhs.X * lhs.X, rhs.Y * lhs.Y, rhs.Z * lhs.Z)
		End Operator
		Public Shared Operator/ (lhs As GlobalStuff.Vector, rhs As Single) As GlobalStuff.Vector
			'Divison by a single value
			Return New GlobalStuff.Vector(lhs.X / rhs, lhs.Y / rhs, lhs.Z / rhs)
		End Operator
		
		Public Function Rotate(r As GlobalStuff.Rotator) As GlobalStuff.Vector
			'Returns a vector with the same length, but a different angle
			
			Dim result As GlobalStuff.Vector = Me
			Dim a, a1, a2, b, b1, b2, c, c1, c2 As Double
			
			'((pitch / 65536) * 2.0) * PI
			'((yaw / 65536) * 2.0) * PI
			'((roll / 65536) * 2.0) * PI
			
			b = (r.Pitch / 65536) * 2.0 * PI
			a = (r.Yaw / 65536) * 2.0 * PI
			c = (r.Roll / 65536) * 2.0 * PI
			
			'x1 = math.sqrt( y^2 + z^2 )
			c1 = sqrt( result.Y ^ 2 + result.Z ^ 2 )
			'x2 = math.atan( z / y )
			c2 = atan2( result.Z, result.Y )
			
			'x2 -= roll
			c2 -= c
			
			'x.y = math.cos(x2) * x1
			'x.z = math.sin(x2) * x1
			result.Y = cos(c2) * c1
			result.Z = sin(c2) * c1
			
			
			'y1 = math.sqrt( x^2 + z^2 )
			b1 = sqrt( result.X ^ 2 + result.Z ^ 2 )
			'y2 = math.atan( z / x )
			b2 = atan2( result.Z, result.X )
			
			'y2 += pitch
			b2 += b
			
			'y.x = math.cos(y2) * y1
			'y.z = math.sin(y2) * y1
			result.X = cos(b2) * b1
			result.Z = sin(b2) * b1
			
			
			'z1 = math.sqrt( y^2 + x^2 )
			a1 = sqrt( result.Y ^ 2 + result.X ^ 2 )
			'z2 = math.atan( x / y )
			a2 = atan2( result.X, result.Y )
			
			'z2 -= yaw
			a2 -= a
			
			'z.y = math.cos(z2) * z1
			'z.x = math.sin(z2) * z1
			result.Y = cos(a2) * a1
			result.X = sin(a2) * a1
			
			
			Return result
		End Function
		
		Public Shared Operator= (lhs As GlobalStuff.Vector, rhs As GlobalStuff.Vector) As Boolean
			Return (lhs.X = rhs.X) And (lhs.Y = rhs.Y) And (lhs.Z = rhs.Z)
		End Operator
		Public Shared Operator<> (lhs As GlobalStuff.Vector, rhs As GlobalStuff.Vector) As Boolean
			Return Not (lhs = rhs)
		End Operator
		
		Public Function ToBrushString() As String
			Return NumToStr(Me.X) & "," & NumToStr(Me.Y) & "," & NumToStr(Me.Z)
		End Function
		Public Overrides Function ToString() As String
			Return "(X=" & NumToStr(Me.X) & ",Y=" & NumToStr(Me.Y) & ",Z=" & NumToStr(Me.Z) & ")"
		End Function
		
		Public Shared ReadOnly Property Zero() As GlobalStuff.Vector
			Get
				Return New GlobalStuff.Vector(0, 0, 0)
			End Get
		End Property
		
		Public Shared ReadOnly Property One() As GlobalStuff.Vector
			Get
				Return New GlobalStuff.Vector(1, 1, 1)
			End Get
		End Property
		
		
		Private Function FSheerSnap(Sheer As Single) As Single
			'Snaps sheer to a more likely point
			'The values are not optimized
			
			If Sheer < -0.65 Then
				Return Sheer + 0.15
			ElseIf Sheer > 0.65 Then
				Return Sheer - 0.15
				
			ElseIf Sheer < -0.55 Then
				Return -0.5
			ElseIf Sheer > 0.55 Then
				Return 0.5
				
			ElseIf Sheer < -0.05 Then
				Return Sheer + 0.05
			ElseIf Sheer > 0.05 Then
				Return Sheer - 0.05
				
			Else
				Return 0
			End If
		End Function
		
		Public Function Sheer(axis As ESheerAxis, rate As Single) As GlobalStuff.Vector
			Dim result As GlobalStuff.Vector = Me
			
			rate = FSheerSnap(rate)
			Select Case axis
				Case ESheerAxis.SHEER_XY
					result.Y = result.Y + result.X * rate
					
				Case ESheerAxis.SHEER_XZ
					result.Z = result.Z + result.X * rate
					
				Case ESheerAxis.SHEER_YX
					result.X = result.X + result.Y * rate
					
				Case ESheerAxis.SHEER_YZ
					result.Z = result.Z + result.Y * rate
					
				Case ESheerAxis.SHEER_ZX
					result.X = result.X + result.Z * rate
					
				Case ESheerAxis.SHEER_ZY
					result.Y = result.Y + result.Z * rate
					
					
			End Select
			
			Return result
		End Function
		
	End Structure
	Public Structure Rotator
		'Literally contains the rotation of an actor
		Public Pitch, Yaw, Roll As Integer
		
		Public Sub New(pitch As Integer, yaw As Integer, roll As Integer)
			Me.Pitch = pitch
			Me.Yaw = yaw
			Me.Roll = roll
		End Sub
		Public Sub New(propString As String)
			Dim strPitch, strYaw, strRoll As String
			strPitch = GetStructValue(propString, "Pitch")
			strYaw = GetStructValue(propString, "Yaw")
			strRoll = GetStructValue(propString, "Roll")
			
			If strPitch = "" Then strPitch = "0"
			If strYaw = "" Then strYaw = "0"
			If strRoll = "" Then strRoll = "0"
			
			Me.Pitch = CInt(strPitch)
			Me.Yaw = CInt(strYaw)
			Me.Roll = CInt(strRoll)
		End Sub
		
		Public Shared Operator* (r As GlobalStuff.Rotator, mult As Double) As GlobalStuff.Rotator
			Return New GlobalStuff.Rotator(CInt(r.Pitch * mult), CInt(r.Yaw * mult), CInt(r.Roll * mult))
		End Operator
		
		Public Shared Operator= (lhs As GlobalStuff.Rotator, rhs As GlobalStuff.Rotator) As Boolean
			Return (lhs.Pitch = rhs.Pitch) And (lhs.Yaw = rhs.Yaw) And (lhs.Roll = rhs.Roll)
		End Operator
		Public Shared Operator<> (lhs As GlobalStuff.Rotator, rhs As GlobalStuff.Rotator) As Boolean
			Return Not (lhs = rhs)
		End Operator
		
		Public Overrides Function ToString() As String
			Return "(Pitch=" & Me.Pitch & ",Roll=" & Me.Roll & ",Yaw=" & Me.Yaw & ")"
		End Function
	End Structure
	Public Structure Scale
		Public Factor As GlobalStuff.Vector
		Public SheerRate As Single
		Public SheerAxis As ESheerAxis
		
		Public Sub New(scale As GlobalStuff.Vector, rate As Single, axis As ESheerAxis)
			Me.Factor = scale
			Me.SheerRate = rate
			Me.SheerAxis = axis
		End Sub
		
		Public Overrides Function ToString() As String
			Return "(Scale=" & Me.Factor.ToString() & ",SheerAxis=" & Me.SheerAxis.ToString & ",SheerRate=" & NumToStr(Me.SheerRate) & ")"
		End Function
		
		Public Shared Operator= (lhs As GlobalStuff.Scale, rhs As GlobalStuff.Scale) As Boolean
			Return (lhs.Factor = rhs.Factor) And (lhs.SheerAxis = rhs.SheerAxis) And (lhs.SheerRate = rhs.SheerRate)
		End Operator
		Public Shared Operator<> (lhs As GlobalStuff.Scale, rhs As GlobalStuff.Scale) As Boolean
			Return Not (lhs = rhs)
		End Operator
		
		Public Shared ReadOnly Property Identity() As GlobalStuff.Scale
			Get
				Return New GlobalStuff.Scale(GlobalStuff.Vector.One, 0, ESheerAxis.SHEER_XY)
			End Get
		End Property
	End Structure
	
	Public Structure [Property]
		'Literally contains prouperties of an actor
		Public Name As String
		Public Value As String
		
		Public Sub New(_name As String, _value As String)
			Name = _name
			Value = _value
		End Sub
	End Structure
	
	Public Class ActorInfo
		
		'Is the used brush
		Public IsBuilderBrush As Boolean
		'Is a mover
		Public IsMover As Boolean
		'Location of the actor
		Public Location As GlobalStuff.Vector
		'Rotation of the actor
		Public Rotation As GlobalStuff.Rotator
		'Scale & Sheer of the actor
		Public MainScale As GlobalStuff.Scale = GlobalStuff.Scale.Identity
		Public PostScale As GlobalStuff.Scale = GlobalStuff.Scale.Identity
		Public PrePivot As GlobalStuff.Vector
		
		'Temporary
		Public IsSelected As Boolean
		
		Public RenderedModel As GlobalStuff.RenderedModel   'For rendering to screen
		Public RenderedBounds As RectangleF                 'The bounds of the rendered prim
		Public RenderedSprite As Bitmap                     'The bitmap of the sprite
		Public SpriteSize As SizeF                          'The size of the sprite
		Public IsHiddenEd As Boolean                        'Actor/Mover is in "HiddenEd"
		
		Public DragStartLocation As GlobalStuff.Vector  'Where an object was moved from
		
		Public WasUpdated As Boolean 'Is the actor worth updating? Do not set manually
		
		Public Function Clone() As GlobalStuff.ActorInfo
			Return CType(MemberwiseClone(), GlobalStuff.ActorInfo)
		End Function
		
	End Class
	
	Public Enum EBrushColor
		None       ' A brush classed as no add/subtract
		Add        ' A brush that adds to the map
		Subtract   ' A brush that subtracts from the map
		Semisolid  ' A normal, additive, semisolid brush
		Nonsolid   ' A normal, additive, nonsolid brush
		Mover      ' A normal, additive, moving brush
		
	End Enum
	
	Public Enum ESheerAxis As Byte
		' Sheer
		SHEER_None
		SHEER_XY
		SHEER_XZ
		SHEER_YX
		SHEER_YZ
		SHEER_ZX
		SHEER_ZY
		
	End Enum
	
	Public Enum ESolidity
		' Solidity
		Solid
		Semisolid
		Nonsolid
		
	End Enum
	
End Module
