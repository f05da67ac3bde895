Namespace UI.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Vendor
	Inherits BaseControl

	'Control overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Control Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Control Designer
	'It can be modified using the Control Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Vendor))
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblFullName = New System.Windows.Forms.Label()
        Me.lblPassword = New System.Windows.Forms.Label()
        Me.lblVendorName = New System.Windows.Forms.Label()
        Me.VendorName = New JalneVan.UI.Forms.FBTextBox()
        Me.ID = New JalneVan.UI.Forms.FBTextBox()
        Me.Email = New JalneVan.UI.Forms.FBTextBox()
        Me.WebSite = New JalneVan.UI.Forms.FBTextBox()
        Me.Fax = New JalneVan.UI.Forms.FBTextBox()
        Me.Phone = New JalneVan.UI.Forms.FBTextBox()
        Me.ZipCode = New JalneVan.UI.Forms.FBTextBox()
        Me.State = New JalneVan.UI.Forms.FBTextBox()
        Me.City = New JalneVan.UI.Forms.FBTextBox()
        Me.Address2 = New JalneVan.UI.Forms.FBTextBox()
        Me.Address = New JalneVan.UI.Forms.FBTextBox()
        Me.Contact = New JalneVan.UI.Forms.FBTextBox()
        Me.SuspendLayout()
        '
        'Label23
        '
        Me.Label23.AccessibleDescription = Nothing
        Me.Label23.AccessibleName = Nothing
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Font = Nothing
        Me.Label23.Name = "Label23"
        '
        'Label10
        '
        Me.Label10.AccessibleDescription = Nothing
        Me.Label10.AccessibleName = Nothing
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Font = Nothing
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = Nothing
        Me.Label9.AccessibleName = Nothing
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Font = Nothing
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        Me.Label8.AccessibleDescription = Nothing
        Me.Label8.AccessibleName = Nothing
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Font = Nothing
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        Me.Label7.AccessibleDescription = Nothing
        Me.Label7.AccessibleName = Nothing
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label4
        '
        Me.Label4.AccessibleDescription = Nothing
        Me.Label4.AccessibleName = Nothing
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Font = Nothing
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        Me.Label3.AccessibleDescription = Nothing
        Me.Label3.AccessibleName = Nothing
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Font = Nothing
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        Me.Label2.AccessibleDescription = Nothing
        Me.Label2.AccessibleName = Nothing
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Font = Nothing
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        Me.Label1.AccessibleDescription = Nothing
        Me.Label1.AccessibleName = Nothing
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Font = Nothing
        Me.Label1.Name = "Label1"
        '
        'lblFullName
        '
        Me.lblFullName.AccessibleDescription = Nothing
        Me.lblFullName.AccessibleName = Nothing
        resources.ApplyResources(Me.lblFullName, "lblFullName")
        Me.lblFullName.Font = Nothing
        Me.lblFullName.Name = "lblFullName"
        '
        'lblPassword
        '
        Me.lblPassword.AccessibleDescription = Nothing
        Me.lblPassword.AccessibleName = Nothing
        resources.ApplyResources(Me.lblPassword, "lblPassword")
        Me.lblPassword.Font = Nothing
        Me.lblPassword.Name = "lblPassword"
        '
        'lblVendorName
        '
        Me.lblVendorName.AccessibleDescription = Nothing
        Me.lblVendorName.AccessibleName = Nothing
        resources.ApplyResources(Me.lblVendorName, "lblVendorName")
        Me.lblVendorName.Font = Nothing
        Me.lblVendorName.Name = "lblVendorName"
        '
        'VendorName
        '
        Me.VendorName.AccessibleDescription = Nothing
        Me.VendorName.AccessibleName = Nothing
        resources.ApplyResources(Me.VendorName, "VendorName")
        Me.VendorName.BackgroundImage = Nothing
        Me.VendorName.FBObject = Nothing
        Me.VendorName.FBProperty = "Name"
        Me.VendorName.Font = Nothing
        Me.VendorName.Name = "VendorName"
        '
        'ID
        '
        Me.ID.AccessibleDescription = Nothing
        Me.ID.AccessibleName = Nothing
        resources.ApplyResources(Me.ID, "ID")
        Me.ID.BackgroundImage = Nothing
        Me.ID.FBObject = Nothing
        Me.ID.FBProperty = "VendorID"
        Me.ID.Font = Nothing
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.TabStop = False
        '
        'Email
        '
        Me.Email.AccessibleDescription = Nothing
        Me.Email.AccessibleName = Nothing
        resources.ApplyResources(Me.Email, "Email")
        Me.Email.BackgroundImage = Nothing
        Me.Email.FBObject = Nothing
        Me.Email.FBProperty = "Email"
        Me.Email.Font = Nothing
        Me.Email.Name = "Email"
        '
        'WebSite
        '
        Me.WebSite.AccessibleDescription = Nothing
        Me.WebSite.AccessibleName = Nothing
        resources.ApplyResources(Me.WebSite, "WebSite")
        Me.WebSite.BackgroundImage = Nothing
        Me.WebSite.FBObject = Nothing
        Me.WebSite.FBProperty = "WebSite"
        Me.WebSite.Font = Nothing
        Me.WebSite.Name = "WebSite"
        '
        'Fax
        '
        Me.Fax.AccessibleDescription = Nothing
        Me.Fax.AccessibleName = Nothing
        resources.ApplyResources(Me.Fax, "Fax")
        Me.Fax.BackgroundImage = Nothing
        Me.Fax.FBObject = Nothing
        Me.Fax.FBProperty = "Fax"
        Me.Fax.Font = Nothing
        Me.Fax.Name = "Fax"
        '
        'Phone
        '
        Me.Phone.AccessibleDescription = Nothing
        Me.Phone.AccessibleName = Nothing
        resources.ApplyResources(Me.Phone, "Phone")
        Me.Phone.BackgroundImage = Nothing
        Me.Phone.FBObject = Nothing
        Me.Phone.FBProperty = "Phone"
        Me.Phone.Font = Nothing
        Me.Phone.Name = "Phone"
        '
        'ZipCode
        '
        Me.ZipCode.AccessibleDescription = Nothing
        Me.ZipCode.AccessibleName = Nothing
        resources.ApplyResources(Me.ZipCode, "ZipCode")
        Me.ZipCode.BackgroundImage = Nothing
        Me.ZipCode.FBObject = Nothing
        Me.ZipCode.FBProperty = "Zip"
        Me.ZipCode.Font = Nothing
        Me.ZipCode.Name = "ZipCode"
        '
        'State
        '
        Me.State.AccessibleDescription = Nothing
        Me.State.AccessibleName = Nothing
        resources.ApplyResources(Me.State, "State")
        Me.State.BackgroundImage = Nothing
        Me.State.FBObject = Nothing
        Me.State.FBProperty = "State"
        Me.State.Font = Nothing
        Me.State.Name = "State"
        '
        'City
        '
        Me.City.AccessibleDescription = Nothing
        Me.City.AccessibleName = Nothing
        resources.ApplyResources(Me.City, "City")
        Me.City.BackgroundImage = Nothing
        Me.City.FBObject = Nothing
        Me.City.FBProperty = "City"
        Me.City.Font = Nothing
        Me.City.Name = "City"
        '
        'Address2
        '
        Me.Address2.AccessibleDescription = Nothing
        Me.Address2.AccessibleName = Nothing
        resources.ApplyResources(Me.Address2, "Address2")
        Me.Address2.BackgroundImage = Nothing
        Me.Address2.FBObject = Nothing
        Me.Address2.FBProperty = "Address2"
        Me.Address2.Font = Nothing
        Me.Address2.Name = "Address2"
        '
        'Address
        '
        Me.Address.AccessibleDescription = Nothing
        Me.Address.AccessibleName = Nothing
        resources.ApplyResources(Me.Address, "Address")
        Me.Address.BackgroundImage = Nothing
        Me.Address.FBObject = Nothing
        Me.Address.FBProperty = "Address1"
        Me.Address.Font = Nothing
        Me.Address.Name = "Address"
        '
        'Contact
        '
        Me.Contact.AccessibleDescription = Nothing
        Me.Contact.AccessibleName = Nothing
        resources.ApplyResources(Me.Contact, "Contact")
        Me.Contact.BackgroundImage = Nothing
        Me.Contact.FBObject = Nothing
        Me.Contact.FBProperty = "Contact"
        Me.Contact.Font = Nothing
        Me.Contact.Name = "Contact"
        '
        'Vendor
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.WebSite)
        Me.Controls.Add(Me.Fax)
        Me.Controls.Add(Me.Phone)
        Me.Controls.Add(Me.ZipCode)
        Me.Controls.Add(Me.State)
        Me.Controls.Add(Me.City)
        Me.Controls.Add(Me.Address2)
        Me.Controls.Add(Me.Address)
        Me.Controls.Add(Me.Contact)
        Me.Controls.Add(Me.Email)
        Me.Controls.Add(Me.ID)
        Me.Controls.Add(Me.VendorName)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblFullName)
        Me.Controls.Add(Me.lblPassword)
        Me.Controls.Add(Me.lblVendorName)
        Me.Font = Nothing
        Me.Name = "Vendor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents Label23 As System.Windows.Forms.Label
	Friend WithEvents Label10 As System.Windows.Forms.Label
	Friend WithEvents Label9 As System.Windows.Forms.Label
	Friend WithEvents Label8 As System.Windows.Forms.Label
	Friend WithEvents Label7 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lblFullName As System.Windows.Forms.Label
	Friend WithEvents lblPassword As System.Windows.Forms.Label
	Friend WithEvents lblVendorName As System.Windows.Forms.Label
	Friend WithEvents VendorName As FBTextBox
	Friend WithEvents ID As FBTextBox
	Friend WithEvents Email As FBTextBox
	Friend WithEvents WebSite As FBTextBox
	Friend WithEvents Fax As FBTextBox
	Friend WithEvents Phone As FBTextBox
	Friend WithEvents ZipCode As FBTextBox
	Friend WithEvents State As FBTextBox
	Friend WithEvents City As FBTextBox
	Friend WithEvents Address2 As FBTextBox
	Friend WithEvents Address As FBTextBox
	Friend WithEvents Contact As FBTextBox
End Class
End Namespace
