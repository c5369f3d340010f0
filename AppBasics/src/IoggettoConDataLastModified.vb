Public Interface IoggettoConDataLastModified
    Property DataLastModified() As DateTime
End Interface
