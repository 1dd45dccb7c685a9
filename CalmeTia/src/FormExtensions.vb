Imports Telerik.WinControls.UI

Module FormExtensions

    ' https://stackoverflow.com/questions/56344289/iterate-all-controls-on-form-in-visual-basic-how-to-reach-controls-in-groupbox
    ' This function will return a list of controls on the form including controls within containers.
    ' It will recursively iterate all containers and controls until it encounters a control containing no child controls to return.
    <System.Runtime.CompilerServices.Extension()> Public Iterator Function GetAllControls(ByVal parentForm As Form) As IEnumerable(Of Control)

        ' Each control on the form is yielded, then the child controls found under it.
        For Each controlArg In parentForm.Controls
            ' Controls is not typed, so the item is held as Control first. This makes the call
            ' below use the Control overload and not this Form one.
            Dim subControl As Control = controlArg
            Yield subControl
            For Each ctrl In GetAllControls(subControl)
                Yield ctrl
            Next
        Next

    End Function

    ' This function will return the controls within the control.
    ' For a page view it returns the controls within each of its pages.
    <System.Runtime.CompilerServices.Extension()> Private Iterator Function GetAllControls(ByVal parentControl As Control) As IEnumerable(Of Control)

        ' Page views are walked through their Pages. The pages themselves are not yielded, only
        ' the controls on each page.
        If TypeOf (parentControl) Is RadPageView Then
            Dim rpv = TryCast(parentControl, RadPageView)
            For Each page In rpv.Pages
                For Each ctrl In GetAllControls(page)
                    Yield ctrl
                Next
            Next
        Else
            ' Each child is yielded, then the controls nested under it.
            For Each controlArg In parentControl.Controls
                Dim subControl As Control = controlArg
                Yield subControl
                For Each ctrl In GetAllControls(subControl)
                    Yield ctrl
                Next
            Next

        End If

    End Function


End Module
