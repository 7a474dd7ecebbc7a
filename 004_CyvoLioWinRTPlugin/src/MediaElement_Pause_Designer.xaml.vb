Partial Class MediaElement_Pause_Designer

End Class
