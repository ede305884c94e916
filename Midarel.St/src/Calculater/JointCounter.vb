' Counts joint settings by branch count (2, 4 or 8), optionally limited to joints drawn for one
' outdoor unit. The table is built on the first Calculate call and reused afterwards, so later
' changes to the settings' joints are not seen by the same instance.
Namespace Calculater
    Public Class JointCounter
        Private _settings As Midarel.Entity.Settings
        Private _outdoorNo As Integer?

        Private _countCache As IDictionary(Of Integer, Integer)

        Public Sub New(ByVal settings As Midarel.Entity.Settings)
            _settings = settings
        End Sub

        Public Sub New(ByVal settings As Midarel.Entity.Settings, ByVal outdoorNo As Integer)
            Me.New(settings)
            _outdoorNo = outdoorNo
        End Sub

        Public Function Calculate(ByVal branch As Integer) As Integer
            ' Only 2, 4 and 8 are valid; anything else throws before the table is built.
            If InvalidBranch(branch) Then
                Throw New ArgumentException(String.Format("{0} は存在しない分岐数です。", branch), NameOf(branch))
            End If

            If _countCache Is Nothing Then
                _countCache = CreateJointCountTable()
            End If

            Return _countCache(branch)

        End Function

        Private Function InvalidBranch(ByVal branch As Integer) As Boolean
            Return Not (branch = 2 OrElse branch = 4 OrElse branch = 8)
        End Function

        Private Function CreateJointCountTable() As IDictionary(Of Integer, Integer)

            Dim joints As New Dictionary(Of Integer, Integer) From { _
                {2, 0}, {4, 0}, {8, 0} _
            }

            For Each joint As Midarel.Entity.JointSetting In _settings.JointSettings
                ' Without an outdoor number every joint is counted.
                If _outdoorNo IsNot Nothing AndAlso joint.DrawOutdoorUnitNo <> _outdoorNo Then
                    Continue For
                End If

                ' Joints with any other branch count are skipped. For example, branches 2, 2, 4
                ' and 6 give counts of 2 for 2, 1 for 4 and 0 for 8.
                If joints.ContainsKey(joint.Branch) Then
                    joints(joint.Branch) += 1
                End If
            Next

            Return joints

        End Function

    End Class
End Namespace
