' Stand-in for GDI+'s PrivateFontCollection, whose fonts libgdiplus draws as empty boxes here. It
' reads the families of the fonts it is given through the real collection, and hands out the
' installed families of those names, which draw: the program's stand-in fonts come from Debian's
' fonts-dejavu-core, installed as well. Compiled into ShortCut, it is bound over System.Drawing's.
Imports System.Collections.Generic

Namespace Global.System.Drawing.Text

    Public Class PrivateFontCollection
        Private ReadOnly loaded As Object = Activator.CreateInstance(GetType(Font).Assembly.GetType("System.Drawing.Text.PrivateFontCollection"))

        Public Sub AddMemoryFont(ByVal memory As IntPtr, ByVal length As Integer)
            loaded.AddMemoryFont(memory, length)
        End Sub

        Public ReadOnly Property Families() As FontFamily()
            Get
                Dim installed As New List(Of FontFamily)
                For Each family As FontFamily In loaded.Families
                    installed.Add(New FontFamily(family.Name))
                Next
                Return installed.ToArray()
            End Get
        End Property
    End Class

End Namespace
