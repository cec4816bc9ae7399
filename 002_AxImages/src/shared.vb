' Plain option structures that hold Boolean flags for rotating, colour conversion, scaling,
' shearing and mosaic filtering.
Imports System.Math

Public Structure FreeRotateData
	Dim bFast As Boolean, bAntialias As Boolean
End Structure ' FreeRotateData

Public Structure ColorFlagData
	Dim bIndexed As Boolean, bNearest As Boolean, bGrayscale As Boolean, bUseAlpha As Boolean
End Structure ' ColorFlagData

Public Structure ScaleData
	Dim bLinear As Boolean, bBilinear As Boolean, bBicubic As Boolean
End Structure ' ScaleData

Public Structure ShearData
	''' <summary>
	''' Shearing keeps a separate fast and antialias pair for each axis.
	''' </summary>
	Structure SubType
		Dim bFast As Boolean, bAntialias As Boolean
	End Structure
	Dim sHorz As SubType, sVert As SubType
End Structure ' ShearData

Public Structure MosaicFilterData
	Dim bSimple As Boolean, bAverage As Boolean
End Structure ' MosaicFilterData
