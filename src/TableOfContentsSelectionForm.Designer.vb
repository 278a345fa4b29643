<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableOfContentsSelectionForm
    Inherits System.Windows.Forms.Form

    'Descartar invalidacións de formularios que substitúa a lista de compoñentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requirido polo deseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: o seguinte procedemento é necesario para o deseñador de Windows Forms
    'Pódese modificar usando o deseñador de Windows Forms.  
    'Non o modifique co editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SelectContentLabel = New System.Windows.Forms.Label()
        Me.ObjectsGroupBox = New System.Windows.Forms.GroupBox()
        Me.NamedRangeCheckBox = New System.Windows.Forms.CheckBox()
        Me.SheetCheckBox = New System.Windows.Forms.CheckBox()
        Me.LinkCheckBox = New System.Windows.Forms.CheckBox()
        Me.TableCheckBox = New System.Windows.Forms.CheckBox()
        Me.TextBoxCheckBox = New System.Windows.Forms.CheckBox()
        Me.PictureCheckBox = New System.Windows.Forms.CheckBox()
        Me.CommentCheckBox = New System.Windows.Forms.CheckBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.ObjectsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'SelectContentLabel
        '
        Me.SelectContentLabel.AutoSize = True
        Me.SelectContentLabel.Location = New System.Drawing.Point(12, 9)
        Me.SelectContentLabel.Name = "SelectContentLabel"
        Me.SelectContentLabel.Size = New System.Drawing.Size(257, 13)
        Me.SelectContentLabel.TabIndex = 0
        Me.SelectContentLabel.Text = "Please select the content you want to get in the TOC"
        '
        'ObjectsGroupBox
        '
        Me.ObjectsGroupBox.Controls.Add(Me.NamedRangeCheckBox)
        Me.ObjectsGroupBox.Controls.Add(Me.SheetCheckBox)
        Me.ObjectsGroupBox.Controls.Add(Me.LinkCheckBox)
        Me.ObjectsGroupBox.Controls.Add(Me.TableCheckBox)
        Me.ObjectsGroupBox.Controls.Add(Me.TextBoxCheckBox)
        Me.ObjectsGroupBox.Controls.Add(Me.PictureCheckBox)
        Me.ObjectsGroupBox.Controls.Add(Me.CommentCheckBox)
        Me.ObjectsGroupBox.Location = New System.Drawing.Point(26, 34)
        Me.ObjectsGroupBox.Name = "ObjectsGroupBox"
        Me.ObjectsGroupBox.Size = New System.Drawing.Size(200, 191)
        Me.ObjectsGroupBox.TabIndex = 1
        Me.ObjectsGroupBox.TabStop = False
        Me.ObjectsGroupBox.Text = "Objects Selection"
        '
        'NamedRangeCheckBox
        '
        Me.NamedRangeCheckBox.AutoSize = True
        Me.NamedRangeCheckBox.Location = New System.Drawing.Point(24, 162)
        Me.NamedRangeCheckBox.Name = "NamedRangeCheckBox"
        Me.NamedRangeCheckBox.Size = New System.Drawing.Size(90, 17)
        Me.NamedRangeCheckBox.TabIndex = 12
        Me.NamedRangeCheckBox.Text = "Named range"
        Me.NamedRangeCheckBox.UseVisualStyleBackColor = True
        '
        'SheetCheckBox
        '
        Me.SheetCheckBox.AutoSize = True
        Me.SheetCheckBox.Location = New System.Drawing.Point(24, 24)
        Me.SheetCheckBox.Name = "SheetCheckBox"
        Me.SheetCheckBox.Size = New System.Drawing.Size(54, 17)
        Me.SheetCheckBox.TabIndex = 10
        Me.SheetCheckBox.Text = "Sheet"
        Me.SheetCheckBox.UseVisualStyleBackColor = True
        '
        'LinkCheckBox
        '
        Me.LinkCheckBox.AutoSize = True
        Me.LinkCheckBox.Location = New System.Drawing.Point(24, 139)
        Me.LinkCheckBox.Name = "LinkCheckBox"
        Me.LinkCheckBox.Size = New System.Drawing.Size(46, 17)
        Me.LinkCheckBox.TabIndex = 7
        Me.LinkCheckBox.Text = "Link"
        Me.LinkCheckBox.UseVisualStyleBackColor = True
        '
        'TableCheckBox
        '
        Me.TableCheckBox.AutoSize = True
        Me.TableCheckBox.Location = New System.Drawing.Point(24, 116)
        Me.TableCheckBox.Name = "TableCheckBox"
        Me.TableCheckBox.Size = New System.Drawing.Size(53, 17)
        Me.TableCheckBox.TabIndex = 6
        Me.TableCheckBox.Text = "Table"
        Me.TableCheckBox.UseVisualStyleBackColor = True
        '
        'TextBoxCheckBox
        '
        Me.TextBoxCheckBox.AutoSize = True
        Me.TextBoxCheckBox.Location = New System.Drawing.Point(24, 93)
        Me.TextBoxCheckBox.Name = "TextBoxCheckBox"
        Me.TextBoxCheckBox.Size = New System.Drawing.Size(68, 17)
        Me.TextBoxCheckBox.TabIndex = 5
        Me.TextBoxCheckBox.Text = "Text Box"
        Me.TextBoxCheckBox.UseVisualStyleBackColor = True
        '
        'PictureCheckBox
        '
        Me.PictureCheckBox.AutoSize = True
        Me.PictureCheckBox.Location = New System.Drawing.Point(24, 70)
        Me.PictureCheckBox.Name = "PictureCheckBox"
        Me.PictureCheckBox.Size = New System.Drawing.Size(59, 17)
        Me.PictureCheckBox.TabIndex = 3
        Me.PictureCheckBox.Text = "Picture"
        Me.PictureCheckBox.UseVisualStyleBackColor = True
        '
        'CommentCheckBox
        '
        Me.CommentCheckBox.AutoSize = True
        Me.CommentCheckBox.Location = New System.Drawing.Point(24, 47)
        Me.CommentCheckBox.Name = "CommentCheckBox"
        Me.CommentCheckBox.Size = New System.Drawing.Size(70, 17)
        Me.CommentCheckBox.TabIndex = 1
        Me.CommentCheckBox.Text = "Comment"
        Me.CommentCheckBox.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(94, 240)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(80, 27)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'TOCSelectionForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(280, 277)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.ObjectsGroupBox)
        Me.Controls.Add(Me.SelectContentLabel)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TOCSelectionForm"
        Me.Text = "TOC Selection"
        Me.ObjectsGroupBox.ResumeLayout(False)
        Me.ObjectsGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SelectContentLabel As Label
    Friend WithEvents ObjectsGroupBox As GroupBox
    Friend WithEvents LinkCheckBox As CheckBox
    Friend WithEvents TableCheckBox As CheckBox
    Friend WithEvents TextBoxCheckBox As CheckBox
    Friend WithEvents PictureCheckBox As CheckBox
    Friend WithEvents CommentCheckBox As CheckBox
    Friend WithEvents OKButton As Button
    Friend WithEvents SheetCheckBox As CheckBox
    Friend WithEvents NamedRangeCheckBox As CheckBox
End Class
