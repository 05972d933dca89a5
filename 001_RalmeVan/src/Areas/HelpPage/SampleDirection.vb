' Marks whether a help-page sample is for a request or a response; Request is 0 and Response is 1.
Namespace Areas.HelpPage

Public Enum SampleDirection
    Request = 0
    Response
End Enum
End Namespace
