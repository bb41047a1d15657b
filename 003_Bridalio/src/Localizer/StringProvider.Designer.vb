Option Strict On
Option Explicit On

Imports System.ComponentModel


Namespace Localizer
Partial Public Class StringProvider

    Partial Public Class Strings

#Region "Chart"

        Partial Public Class Chart

            Public Shared ReadOnly Property ChartZoom() As String
                Get
                    Dim i As Integer = 1611
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ZoomIn() As String
                Get
                    Dim i As Integer = 1612
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ZoomOut() As String
                Get
                    Dim i As Integer = 1613
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ChartAutoSizeHeight() As String
                Get
                    Dim i As Integer = 1614
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property MouseMovesChart() As String
                Get
                    Dim i As Integer = 1629
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property MouseRotatesChart() As String
                Get
                    Dim i As Integer = 1630
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property MouseZoomsChart() As String
                Get
                    Dim i As Integer = 1631
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Zoom() As String
                Get
                    Dim i As Integer = 1937
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

#Region "Drawing"
            Public Class Drawing

                Public Shared ReadOnly Property DrawStandard() As String
                    Get
                        Dim i As Integer = 1632
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DrawTransparent() As String
                    Get
                        Dim i As Integer = 1633
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DrawContour() As String
                    Get
                        Dim i As Integer = 1634
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DrawWireframe() As String
                    Get
                        Dim i As Integer = 1635
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DrawFlat() As String
                    Get
                        Dim i As Integer = 1636
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DrawOriginalValues() As String
                    Get
                        Dim i As Integer = 1637
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DrawCurrentValues() As String
                    Get
                        Dim i As Integer = 1638
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property
            End Class
#End Region

        End Class

#End Region

#Region "Setup"
        Public Class Setup
            Public Class CheckFramework

                Public Shared ReadOnly Property MissingIE() As String
                    Get
                        Dim i As Integer = 1646
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property UnsupportedOSDetected() As String
                    Get
                        Dim i As Integer = 1648
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property AskToInstallMSI() As String
                    Get
                        Dim i As Integer = 1649
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property InstallingMSI() As String
                    Get
                        Dim i As Integer = 1650
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DownloadingMSI() As String
                    Get
                        Dim i As Integer = 1651
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DownloadComplete() As String
                    Get
                        Dim i As Integer = 1652
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DownloadFailed() As String
                    Get
                        Dim i As Integer = 1653
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DeletingTemporaryFiles() As String
                    Get
                        Dim i As Integer = 1654
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property InstallComplete() As String
                    Get
                        Dim i As Integer = 1655
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property InstallingMSIfailed() As String
                    Get
                        Dim i As Integer = 1656
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property CheckingFrameworkVersion() As String
                    Get
                        Dim i As Integer = 1657
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property NotPresent() As String
                    Get
                        Dim i As Integer = 1658
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property MissingFramework() As String
                    Get
                        Dim i As Integer = 1659
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property FrameworkOK() As String
                    Get
                        Dim i As Integer = 1660
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property AskToInstallFramework() As String
                    Get
                        Dim i As Integer = 1661
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property AskToDownloadAndInstallFramework() As String
                    Get
                        Dim i As Integer = 1662
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DownloadingDOTNET() As String
                    Get
                        Dim i As Integer = 1663
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property InstallDOTNET() As String
                    Get
                        Dim i As Integer = 1664
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property InstallDOTNETFailed() As String
                    Get
                        Dim i As Integer = 1665
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property
            End Class

            Public Class ShortcutsDialog

                Public Shared ReadOnly Property ShortcutDiagLabelMsg() As String
                    Get
                        Dim i As Integer = 1666
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property ShortcutDiagTitle() As String
                    Get
                        Dim i As Integer = 1667
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property ShortcutDiagSubTitle() As String
                    Get
                        Dim i As Integer = 1668
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property StartmenuString() As String
                    Get
                        Dim i As Integer = 1669
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property DesktopString() As String
                    Get
                        Dim i As Integer = 1670
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property QuickstartString() As String
                    Get
                        Dim i As Integer = 1671
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property CreateShortcutsForString() As String
                    Get
                        Dim i As Integer = 1672
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property AllUsersString() As String
                    Get
                        Dim i As Integer = 1673
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property

                Public Shared ReadOnly Property CurrentUsersString() As String
                    Get
                        Dim i As Integer = 1674
                        Dim s = GetStringByID(i, False)
                        Return s
                    End Get
                End Property
            End Class
        End Class
#End Region

#Region "Updater"
        Public Class Updater

            Public Shared ReadOnly Property ProductIsNotUpdateable() As String
                Get
                    Dim i As Integer = 1692
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ShowProxySettings() As String
                Get
                    Dim i As Integer = 1693
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property CheckForUpdates() As String
                Get
                    Dim i As Integer = 1694
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property FileSize() As String
                Get
                    Dim i As Integer = 1695
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ReleaseNotes() As String
                Get
                    Dim i As Integer = 1696
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property SoftwareUpdate() As String
                Get
                    Dim i As Integer = 1701
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ASoftwareUpdateIsAvailable() As String
                Get
                    Dim i As Integer = 1702
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ValidatingSetup() As String
                Get
                    Dim i As Integer = 1703
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property DownloadAndInstall() As String
                Get
                    Dim i As Integer = 1704
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property InitializeDownloadOfChangelog() As String
                Get
                    Dim i As Integer = 1705
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property AbortDownload() As String
                Get
                    Dim i As Integer = 1706
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property TheSoftwareIsUpToDate() As String
                Get
                    Dim i As Integer = 1707
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property UpdateIsInstallingMessage() As String
                Get
                    Dim i As Integer = 1708
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property AnotherUpdaterWarningMessage() As String
                Get
                    Dim i As Integer = 1709
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property UnableToLocateTheIniFile() As String
                Get
                    Dim i As Integer = 1710
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property InvalidApplicationStartMessage() As String
                Get
                    Dim i As Integer = 1711
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property CurrentVersionFormat() As String
                Get
                    Dim i As Integer = 1712
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property FileSizeFormat() As String
                Get
                    Dim i As Integer = 1713
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ViewChangelog() As String
                Get
                    Dim i As Integer = 1714
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ChecksumVerificationFailed() As String
                Get
                    Dim i As Integer = 1715
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property DownloadingUpdateFormat() As String
                Get
                    Dim i As Integer = 1716
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property DownloadingUpdateInformationFormat() As String
                Get
                    Dim i As Integer = 1717
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property OpeningChangelogFormat() As String
                Get
                    Dim i As Integer = 1718
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property HideProxySettings() As String
                Get
                    Dim i As Integer = 1719
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property InstalledVersion() As String
                Get
                    Dim i As Integer = 1720
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ApplicationsToCloseMessage() As String
                Get
                    Dim i As Integer = 1721
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property SetupAbortedOrFailed() As String
                Get
                    Dim i As Integer = 1722
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property LoadingOnlineInformationen() As String
                Get
                    Dim i As Integer = 1723
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property PdfViewerNeededMesssage() As String
                Get
                    Dim i As Integer = 1724
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ConfigureProxyServerHeadline() As String
                Get
                    Dim i As Integer = 1725
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property NoProxy() As String
                Get
                    Dim i As Integer = 1726
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property AutodetectProxyServerSettings() As String
                Get
                    Dim i As Integer = 1727
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ManualProxyConfiguration() As String
                Get
                    Dim i As Integer = 1728
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property InstallUpdate() As String
                Get
                    Dim i As Integer = 1729
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property TheUpdateIsReadyToInstall() As String
                Get
                    Dim i As Integer = 1730
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property CantFindUpdaterExeFile() As String
                Get
                    Dim i As Integer = 1880
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property PleaseRestartApplicationToApplyTheUpdate() As String
                Get
                    Dim i As Integer = 1940
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ReplaceCurrentChipDatabase() As String
                Get
                    Dim i As Integer = 1941
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property
        End Class
#End Region

#Region "Other"
        Public Class Other

            Public Shared ReadOnly Property ChecksumOfFileTooltip() As String
                Get
                    Dim i As Integer = 1755
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Converter() As String
                Get
                    Dim i As Integer = 1813
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property
        End Class
#End Region

        Public Class Bugs

            Public Shared ReadOnly Property OhDearABug() As String
                Get
                    Dim i As Integer = 1844
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property BugWelcomeMessage() As String
                Get
                    Dim i As Integer = 1845
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Fehlerdetailsanzeigen() As String
                Get
                    Dim i As Integer = 1846
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property InnerException() As String
                Get
                    Dim i As Integer = 1847
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property SendReport() As String
                Get
                    Dim i As Integer = 1848
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property AdditionalInformation() As String
                Get
                    Dim i As Integer = 1849
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ResponseAddress() As String
                Get
                    Dim i As Integer = 1850
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property SaveResponseAddress() As String
                Get
                    Dim i As Integer = 1851
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ErrorDescription() As String
                Get
                    Dim i As Integer = 1852
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Subject() As String
                Get
                    Dim i As Integer = 1853
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Attachments() As String
                Get
                    Dim i As Integer = 1854
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ExeWarning() As String
                Get
                    Dim i As Integer = 1855
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property BugReportSuccessfully() As String
                Get
                    Dim i As Integer = 1874
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

        End Class

        Public Class Logging

            Public Shared ReadOnly Property FolderForLogFiles() As String
                Get
                    Dim i As Integer = 1881
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property ga() As String
                Get
                    Dim i As Integer = 1882
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property IncludeDebugMessages() As String
                Get
                    Dim i As Integer = 1883
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

        End Class

        Public Class Shortcuts

            Public Shared ReadOnly Property Ctrl_V() As String
                Get
                    Dim i As Integer = 1905
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Ctrl_X() As String
                Get
                    Dim i As Integer = 1906
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Ctrl_C() As String
                Get
                    Dim i As Integer = 1907
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Del() As String
                Get
                    Dim i As Integer = 1908
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property

            Public Shared ReadOnly Property Ctrl_A() As String
                Get
                    Dim i As Integer = 1909
                    Dim s = GetStringByID(i, False)
                    Return s
                End Get
            End Property
        End Class
    End Class

End Class
End Namespace
