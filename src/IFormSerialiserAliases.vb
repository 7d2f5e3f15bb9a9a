''' <summary>
''' A form that renamed a control maps the name saved in older settings files to the new one.
''' </summary>
Public Interface IFormSerialiserAliases
    ReadOnly Property SettingsNameAliases As Dictionary(Of String, String)
End Interface
