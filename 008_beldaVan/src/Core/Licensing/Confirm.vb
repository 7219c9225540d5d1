Namespace Core.Licensing

End Namespace
