' Declares an empty public class, with implicit variable declaration allowed.
Option Explicit Off
Imports SylaDorTube.clsVectorFunctions
Imports PWIMATHBOXLib
Imports PTU = SylaDorTube.clsUserSettings

Public Class DownloadNominals

End Class
