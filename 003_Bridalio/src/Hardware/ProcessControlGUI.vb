' Declares an empty friend class in the Hardware namespace, without members.
Namespace Hardware
    Friend Class ProcessControlGUI



    End Class
End Namespace
