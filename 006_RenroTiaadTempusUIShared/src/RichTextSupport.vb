''' <summary>
''' Members run from no rich text to rich text only. NotAllowed is the first member, so a zero value
''' means NotAllowed.
''' </summary>
Public Enum RichTextSupport
    NotAllowed      'use "normal" multiline
    Allowed         'user's choice of rich text or multiline
    Preferred       'use rich text unless user chooses multiline
    Required        'no choice, always rich text
End Enum
