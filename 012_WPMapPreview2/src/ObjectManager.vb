Imports MTV3D65
''' <summary>
''' Named mesh and actor templates. Both lists start at index 1.
''' </summary>
Public Class ObjectManager
	Private Structure ObjInstances
		Public Obj_Name As String	'	This variable holds the name of the object
		Public Obj_Mesh As TVMesh	'	This variable holds the object.
	End Structure

	Private Structure ActInstances
		Public Act_Name As String	'	This variable holds the name of the Actor
		Public Act_Actor As TVActor	'	This variable holds the Actor
	End Structure

	Private Objects() As ObjInstances	'	This variable holds all the objects for the project.
	Public NumObjects As Integer		'	This variable holds the number of objects for the project.


	Private Actors() As ActInstances	'	This variable holds all the Actors for the project.
	Public NumActors As Integer			'	This variable holds the number of Actors for the project.

	''' <summary>
	''' Duplicate names are appended too. Lookups return the first one that was registered.
	''' </summary>
	Public Sub AddObject(ByVal Obj_Name As String, ByRef Obj_Mesh As TVMesh)

		'	This function adds an object to the object manager with a key and name identifier.
		NumObjects += 1

		'	Adjust the array size.
		ReDim Preserve Objects(NumObjects)

		'	Set the properties
		Objects(NumObjects).Obj_Mesh = Obj_Mesh
		Objects(NumObjects).Obj_Name = Obj_Name



	End Sub

	''' <summary>
	''' Returns a copy, so the stored template is never handed out. Returns Nothing for a name that
	''' was never added.
	''' </summary>
	Public Function GetObject(ByVal Obj_Name As String) As TVMesh

		Dim iLoop As Integer
		For iLoop = 1 To NumObjects

			If Objects(iLoop).Obj_Name = Obj_Name Then

				Return Objects(iLoop).Obj_Mesh.Duplicate

			End If
		Next

		Return Nothing

	End Function

	Public Sub AddActor(ByVal Act_Name As String, ByRef Act_Actor As TVActor)

		'	This function adds an actor to the object manager with a key and name identifier.
		NumActors += 1

		'	Adjust the array size.
		ReDim Preserve Actors(NumActors)

		'	Set the properties
		Actors(NumActors).Act_Actor = Act_Actor
		Actors(NumActors).Act_Name = Act_Name



	End Sub

	Public Function GetActor(ByVal Act_Name As String) As TVActor

		Dim iLoop As Integer
		For iLoop = 1 To NumActors

			If Actors(iLoop).Act_Name = Act_Name Then

				' Every copy gets the same name, "new name".
				Return Actors(iLoop).Act_Actor.Duplicate("new name")

			End If
		Next

		Return Nothing

	End Function

End Class
