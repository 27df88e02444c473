' Three selectable languages, each with its own display name.
Imports DevExpress.Xpo

Public Enum Language
    <DisplayName("English")> en
    <DisplayName("简体中文")> cn
    <DisplayName("繁体中文")> cnt
End Enum
