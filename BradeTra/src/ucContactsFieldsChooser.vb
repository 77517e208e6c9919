' Shows six check boxes that choose which contact fields are visible, and keeps the choice as a
' bit mask in Properties.Container.ViewContactFields. Each box's Tag is its bit position, so the
' box with Tag n stands for the value 2^n. On load the stored mask sets the boxes; after that,
' every toggle rebuilds the mask, saves it and raises FieldVisibilityChanged. TranslateInternals
' copies the box captions from the column headers of a Contacts grid that an OnTranslate handler
' supplies.
Imports Infragistics.Win.UltraWinGrid

Partial Public Class ucContactsFieldsChooser : Inherits ucBaseControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ByRef lets a handler hand back the Contacts instance that TranslateInternals reads captions
    ''' from.
    ''' </summary>
    Public Event OnTranslate(ByRef contacts As Contacts)

    Public Event FieldVisibilityChanged()

    Protected Overrides Sub AfterLoad(ByVal Sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' And evaluates both sides; the body runs only with a provider and while _isLoaded is
        ' False.
        If DataModule.provider IsNot Nothing And _isLoaded = False Then
            MyBase.AfterLoad(Sender, e)

            Dim ctrl As Control
            ' GetType Is compares exact types, so subclasses of UltraCheckEditor are skipped here
            ' and in the other loops.
            For Each ctrl In grpCBovi.Controls
                If ctrl.GetType Is GetType(Infragistics.Win.UltraWinEditors.UltraCheckEditor) Then
                    AddHandler CType(ctrl, Infragistics.Win.UltraWinEditors.UltraCheckEditor).CheckedValueChanged, AddressOf Me.OnCheckChanged
                End If
            Next
            ' Handlers are attached first, so each Checked change made here calls OnCheckChanged
            ' and rewrites the stored mask.
            LoadFieldChecks(Properties.Container.ViewContactFields)
        End If
    End Sub

    Public Overrides Sub TranslateInternals()
        If DataModule.provider IsNot Nothing Then
            Dim contacts As Contacts = Nothing
            RaiseEvent OnTranslate(contacts)
            ' With no handler assigning contacts, the box captions are left as they were.
            If contacts IsNot Nothing Then
                cbSurname.Text = contacts.ugContacts.DisplayLayout.Bands(0).Columns("surname").Header.Caption
                cbDateInserted.Text = contacts.ugContacts.DisplayLayout.Bands(0).Columns("DATE_INSERTED").Header.Caption
                cbDateOfBirth.Text = contacts.ugContacts.DisplayLayout.Bands(0).Columns("DATEOFBIRTH").Header.Caption
                cbDescription.Text = contacts.ugContacts.DisplayLayout.Bands(0).Columns("DESCRIPTION").Header.Caption
                cbNickName.Text = contacts.ugContacts.DisplayLayout.Bands(0).Columns("NICKNAME").Header.Caption
                cbSex.Text = contacts.ugContacts.DisplayLayout.Bands(0).Columns("SEX").Header.Caption
            End If
            grpCBovi.Text = Translator.GetExternalString("contact_field_choose", "Izaberite polja")
        End If
    End Sub

    Public Sub LoadFieldChecks(ByVal value As Integer)
        Dim i As Integer

        ' Only bits 0 to 5 are read; higher bits in value are ignored.
        For i = 0 To 5
            Dim v As Infragistics.Win.UltraWinEditors.UltraCheckEditor = GetCheckboxByTag(i)
            Dim pos As Integer = CInt(v.Tag)
            Dim bitpos As Integer = CInt(Math.Pow(2, pos))
            ' Example: value 9 has bits 1 and 8, so boxes tagged 0 and 3 are checked and the rest
            ' cleared.
            If ((value And bitpos) = bitpos) Then
                v.Checked = True
            Else
                v.Checked = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sums 2^Tag over checked boxes; boxes tagged 0 and 3 checked give 1 + 8 = 9.
    ''' </summary>
    Public Function getFieldChecks() As Integer
        Dim ctrl As Control
        Dim result As Integer = 0

        For Each ctrl In grpCBovi.Controls
            If ctrl.GetType Is GetType(Infragistics.Win.UltraWinEditors.UltraCheckEditor) Then
                Dim v As Infragistics.Win.UltraWinEditors.UltraCheckEditor = CType(ctrl, Infragistics.Win.UltraWinEditors.UltraCheckEditor)
                If v.Checked Then
                    Dim pos As Integer = CInt(v.Tag)
                    result += CInt(Math.Pow(2, pos))
                End If
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' Returns the first box whose Tag equals tagValue, or Nothing if none matches.
    ''' </summary>
    Private Function GetCheckboxByTag(ByVal tagValue As Integer) As Infragistics.Win.UltraWinEditors.UltraCheckEditor
        Dim result As Infragistics.Win.UltraWinEditors.UltraCheckEditor = Nothing

        Dim ctrl As Control
        For Each ctrl In grpCBovi.Controls
            If ctrl.GetType Is GetType(Infragistics.Win.UltraWinEditors.UltraCheckEditor) Then
                Dim v As Infragistics.Win.UltraWinEditors.UltraCheckEditor = CType(ctrl, Infragistics.Win.UltraWinEditors.UltraCheckEditor)
                If CType(v.Tag, Integer) = tagValue Then
                    result = v
                    Exit For
                End If
            End If
        Next

        Return result
    End Function

    Private Sub OnCheckChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Saves the whole recomputed mask, not just the toggled bit.
        Properties.Container.ViewContactFields = Me.getFieldChecks()
        RaiseEvent FieldVisibilityChanged()
    End Sub

End Class
