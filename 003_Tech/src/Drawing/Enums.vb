' Declares option enumerations for the drawing code, each taking default sequential values from 0.
Imports System

Namespace Drawing

	''' <summary>
	''' 定义箭头指向
	''' </summary>
	Public Enum ArrowDirections
		Left
		Right
		Up
		Down
	End Enum

	''' <summary>
	''' These values are plain 0 to 7, not bit flags, so combining them with Or does not produce a
	''' meaningful member.
	''' </summary>
	Public Enum BoardDistorFlags
		None
		All
		TopBottom
		LeftRight
		Left
		Right
		Top
		Bottom
	End Enum

	Public Enum Direction
		Vertical
		Horizontal
	End Enum

	''' <summary>
	''' 窗体放置在 DeskTop 上的位置
	''' </summary>
	Public Enum PlacedPosition
		None
		Front
		Back
	End Enum

	Public Enum Shadow
		Left
		Right
		All
	End Enum

	Public Enum VisualStyle
		XP
		IDE
		Plain
	End Enum

End Namespace
