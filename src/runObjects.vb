' The object classes of module CodeAlg. Each is the WinForms type whose events the handlers
' name, with its Props (the members the handlers call, late bound) and MyObj (the object an
' event reports). Created is raised by Sub Main once every window is built.

Public Class runF
    Inherits Form
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Shadows Event Created As EventHandler
    Public Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub
End Class

Public Class runLb
    Inherits Label
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Shadows Event Created As EventHandler
    Public Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub
End Class

Public Class runTl
    Inherits DataGridView
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Shadows Event Created As EventHandler
    Public Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub
End Class

Public Class runMMs
    Inherits ToolStripMenuItem
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Event Created As EventHandler
    Public Sub RaiseCreated()
        RaiseEvent Created(Me, EventArgs.Empty)
    End Sub
End Class

Public Class runT
    Inherits TextBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runC
    Inherits ComboBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runTP
    Inherits TabControl
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runTPs
    Inherits TabPage
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runRT
    Inherits RichTextBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runTPl
    Inherits ToolStrip
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Sub New()
        MyBase.New()
    End Sub
End Class

Public Class runMM
    Inherits MenuStrip
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runB
    Inherits Button
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runL
    Inherits ListBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runDP
    Inherits SplitContainer
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runCB
    Inherits CheckBox
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runPrB
    Inherits ProgressBar
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runTm
    Inherits Timer
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runP
    Inherits Panel
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

Public Class runLLb
    Inherits LinkLabel
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>The save dialog (the WinForms dialogs can't be inherited, so it holds one).</summary>
Public Class runSD
    Public Dialog As FileDialog = New SaveFileDialog()
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>The open dialog.</summary>
Public Class runOD
    Public Dialog As FileDialog = New OpenFileDialog()
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>A memory cell.</summary>
Public Class runM
    Public Value As String = ""
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>A context menu, in CnMn.</summary>
Public Class runCM
    Public CnMn As New ContextMenuStrip()
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
End Class

''' <summary>One of the "_Полезные объекты" helpers (_Текст, _Файлы и папки, _Система, ...).</summary>
Public Class PoleznieObj
    Public Name As String
    Public Props As Object = New Props(Me)
    Public MyObj As Object = Me
    Public Sub New(ByVal name As String)
        Me.Name = name
    End Sub
End Class
