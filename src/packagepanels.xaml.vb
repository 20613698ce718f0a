''' <summary>
''' A dialog that lists four fixed graphics packages in grid grd_Obj and flags each one. A package
''' is flagged shown if a main-window ribbon item's Tag matches its name, and flagged auto-load if
''' its name is in the saved RibbonVisibleTabs setting. Button2 sets IsApply before closing, while
''' Button1 closes without setting it.
''' </summary>
Public Class PackagePanels
    ''' <summary>
    ''' Public so code outside the dialog can read the rows, including any edits made in the grid.
    ''' </summary>
    Public lst_PackTab As New List(Of PackTab)
    Public IsApply As Boolean = False
    ''' <summary>
    ''' Guards the Loaded handler so the rows are built once, even if Loaded fires again.
    ''' </summary>
    Private FirstLoad As Boolean = True
    Private Sub PackagePanels_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        If Me.FirstLoad Then
            Me.lst_PackTab.Add(New PackTab("grDevices", False, False, "Graphics"))
            Me.lst_PackTab.Add(New PackTab("graphics", False, False, "Graphics"))
            Me.lst_PackTab.Add(New PackTab("RColorBrewer", False, False, "Graphics"))
            Me.lst_PackTab.Add(New PackTab("lattice", False, False, "Graphics"))
            Dim mymain As MainWindow
            mymain = Application.Current.MainWindow
            Dim i, j, k, c As Integer
            ' Every package is compared with every ribbon item's Tag text. For example, a ribbon
            ' item tagged "lattice" sets Display on the fourth row only.
            For i = 0 To Me.lst_PackTab.Count - 1
                For j = 0 To mymain.Ribbon.Items.Count - 1
                    If Me.lst_PackTab.Item(i).Package.ToString = mymain.Ribbon.Items(j).Tag.ToString Then
                        Me.lst_PackTab.Item(i).Display = True
                    End If
                Next
            Next
            ' A missing or empty setting leaves every AutoLoad False.
            If Not IsNothing(My.Application.Faster_Settings.RibbonVisibleTabs) Then
                If My.Application.Faster_Settings.RibbonVisibleTabs.Count > 0 Then
                    For c = 0 To Me.lst_PackTab.Count - 1
                        For k = 0 To My.Application.Faster_Settings.RibbonVisibleTabs.Count - 1
                            If Me.lst_PackTab.Item(c).Package.ToString = My.Application.Faster_Settings.RibbonVisibleTabs.Item(k).ToString Then
                                Me.lst_PackTab.Item(c).AutoLoad = True
                            End If
                        Next
                    Next
                End If
            End If
            ' Clearing ItemsSource first drops any earlier binding before the grid is pointed at
            ' the list.
            Me.grd_Obj.ItemsSource = Nothing
            Me.grd_Obj.ItemsSource = Me.lst_PackTab
            Me.FirstLoad = False
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        ' IsApply is set only here, so closing any other way leaves it False.
        Me.IsApply = True
        Me.Close()
    End Sub
    ''' <summary>
    ''' One grid row. Public properties are used instead of fields because WPF data binding reads
    ''' properties.
    ''' </summary>
    Public Class PackTab
        Private m_Package As String
        Public Property Package() As String
            Get
                Return m_Package
            End Get
            Set(ByVal value As String)
                m_Package = value
            End Set
        End Property
        Private m_Display As Boolean
        Public Property Display() As Boolean
            Get
                Return m_Display
            End Get
            Set(ByVal value As Boolean)
                m_Display = value
            End Set
        End Property
        Private m_AutoLoad As Boolean
        Public Property AutoLoad() As Boolean
            Get
                Return m_AutoLoad
            End Get
            Set(ByVal value As Boolean)
                m_AutoLoad = value
            End Set
        End Property
        Private m_Group As String
        Public Property Group() As String
            Get
                Return m_Group
            End Get
            Set(ByVal value As String)
                m_Group = value
            End Set
        End Property
        Public Sub New(ByVal Package As String, ByVal Display As Boolean, ByVal AutoLoad As Boolean, ByVal Group As String)
            Me.m_Package = Package
            Me.m_Display = Display
            Me.m_AutoLoad = AutoLoad
            Me.m_Group = Group
        End Sub
    End Class
End Class
