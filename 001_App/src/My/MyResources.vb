' Holds the program's fixed texts as read-only properties. They are split between a module and a
' class: the module's members are reached directly under My.Resources, and the class's shared
' members are reached through My.Resources.Strings. Most getters return a literal, so every read
' gives the same text. The a_dsm and a_dsmd getters instead ask ResourceStrings.StringLookup for
' their text on each read. Spaces at the ends of some literals are part of the value, so joining
' them with a name needs no extra separator.
Namespace My.Resources

    ''' <summary>
    ''' The program's fixed texts: file extensions, format names, dialog texts and separators.
    ''' </summary>
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Friend ReadOnly Property _Adobe_Reader() As String
            Get
                ' The leading space and dash belong to the value, so it can follow a name
                ' directly: "a.pdf" joined with it gives "a.pdf - Adobe Reader".
                Return " - Adobe Reader"
            End Get
        End Property

        Friend ReadOnly Property _is_Read_Only_and_cannot_be_opened() As String
            Get
                ' The spaces at both ends let it sit between a file name and further text without
                ' added separators.
                Return " is Read Only and cannot be opened. "
            End Get
        End Property

        Friend ReadOnly Property _the_document() As String
            Get
                ' The trailing space keeps the name appended after it apart from the word.
                Return "The document "
            End Get
        End Property

        Friend ReadOnly Property a_dsm() As String
            Get
                ' Not a literal: the text is looked up by number every time the property is read.
                Return ResourceStrings.StringLookup.GetString(25196)
            End Get
        End Property

        Friend ReadOnly Property a_dsmd() As String
            Get
                Return ResourceStrings.StringLookup.GetString(25206)
            End Get
        End Property

        Friend ReadOnly Property AcroRd32() As String
            Get
                ' The name carries no ".exe" extension.
                Return "AcroRd32"
            End Get
        End Property

        Friend ReadOnly Property All_Documents_txt_pdf_dsm_dsmd_txc() As String
            Get
                ' This is in the file dialog filter form: the shown name, a pipe, then patterns
                ' separated by semicolons. Being a single entry, it offers one choice that covers
                ' all ten extensions.
                Return "All Documents|*.txt;*.pdf;*.dsm;*.dsmd;*.txc;*.rtf;*.doc;*.docx;*.htm;*.html"
            End Get
        End Property

        Friend ReadOnly Property BackSlash() As String
            Get
                ' A literal backslash, the same on every platform.
                Return "\"
            End Get
        End Property

        Friend ReadOnly Property Dot() As String
            Get
                Return "."
            End Get
        End Property

        Friend ReadOnly Property dsm() As String
            Get
                ' The extension properties keep their leading dot, so they compare directly with
                ' what Path.GetExtension returns.
                Return ".dsm"
            End Get
        End Property

        Friend ReadOnly Property DSM_Format() As String
            Get
                Return "DSM Format"
            End Get
        End Property

        Friend ReadOnly Property dsmd() As String
            Get
                Return ".dsmd"
            End Get
        End Property

        Friend ReadOnly Property DSMD_Format() As String
            Get
                Return "DSMD Format"
            End Get
        End Property

        Friend ReadOnly Property is_currently_open_in_Adobe_You_will_need_to_close_the_document_in_Adobe_before_you_can_continue() As String
            Get
                Return " is currently open in Adobe. You will need to close the document in Adobe before you can continue."
            End Get
        End Property

        Friend ReadOnly Property Open() As String
            Get
                Return "Open"
            End Get
        End Property

        Friend ReadOnly Property Open_File() As String
            Get
                Return "Open File"
            End Get
        End Property

        Friend ReadOnly Property pdf() As String
            Get
                Return ".pdf"
            End Get
        End Property

        Friend ReadOnly Property PDF_Document() As String
            Get
                Return "PDF Document"
            End Get
        End Property

        Friend ReadOnly Property Rich_Text() As String
            Get
                Return "Rich Text"
            End Get
        End Property

        Friend ReadOnly Property rtf() As String
            Get
                Return ".rtf"
            End Get
        End Property

        Friend ReadOnly Property RTF_Format() As String
            Get
                Return "RTF Format"
            End Get
        End Property

        Friend ReadOnly Property Text_Format() As String
            Get
                Return "Text Format"
            End Get
        End Property

        Friend ReadOnly Property The_file() As String
            Get
                ' As with _the_document, the trailing space separates it from the name that
                ' follows.
                Return "The file "
            End Get
        End Property

        Friend ReadOnly Property txc() As String
            Get
                Return ".txc"
            End Get
        End Property

        Friend ReadOnly Property txt() As String
            Get
                Return ".txt"
            End Get
        End Property

        Friend ReadOnly Property Untitled_1() As String
            Get
                Return "Untitled-1"
            End Get
        End Property

    End Module

    ''' <summary>
    ''' Fixed texts of the conversion, reminder and voice-tag code.
    ''' </summary>
    Friend Class Strings

        ''' <summary>
        ''' Pattern of a free output folder name: the base path and a counter.
        ''' </summary>
        Friend Shared ReadOnly Property DetinationFolderNAme() As String
            Get
                ' A composite format string: String.Format with "C:\Out" and 2 gives "C:\Out (2)".
                Return "{0} ({1})"
            End Get
        End Property

        ''' <summary>
        ''' End of a voice tag.
        ''' </summary>
        Friend Shared ReadOnly Property StringHtmlXml14() As String
            Get
                Return "]"
            End Get
        End Property

        ''' <summary>
        ''' Start of a voice tag.
        ''' </summary>
        Friend Shared ReadOnly Property StringHtmlXml5() As String
            Get
                ' The trailing space comes before the voice name, and StringHtmlXml14 closes the
                ' tag, giving "[voice NAME]".
                Return "[voice "
            End Get
        End Property

        ''' <summary>
        ''' Separator between an output file's name and its counter.
        ''' </summary>
        Friend Shared ReadOnly Property StringMainForm39() As String
            Get
                ' A single underscore with no spaces around it.
                Return "_"
            End Get
        End Property

    End Class

End Namespace
