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
                    Return GetStringByID(1611, False)
                End Get
            End Property

            Public Shared ReadOnly Property ZoomIn() As String
                Get
                    Return GetStringByID(1612, False)
                End Get
            End Property

            Public Shared ReadOnly Property ZoomOut() As String
                Get
                    Return GetStringByID(1613, False)
                End Get
            End Property

            Public Shared ReadOnly Property ChartAutoSizeHeight() As String
                Get
                    Return GetStringByID(1614, False)
                End Get
            End Property

            Public Shared ReadOnly Property MouseMovesChart() As String
                Get
                    Return GetStringByID(1629, False)
                End Get
            End Property

            Public Shared ReadOnly Property MouseRotatesChart() As String
                Get
                    Return GetStringByID(1630, False)
                End Get
            End Property

            Public Shared ReadOnly Property MouseZoomsChart() As String
                Get
                    Return GetStringByID(1631, False)
                End Get
            End Property

            Public Shared ReadOnly Property Zoom() As String
                Get
                    Return GetStringByID(1937, False)
                End Get
            End Property

#Region "Drawing"
            Public Class Drawing

                Public Shared ReadOnly Property DrawStandard() As String
                    Get
                        Return GetStringByID(1632, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DrawTransparent() As String
                    Get
                        Return GetStringByID(1633, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DrawContour() As String
                    Get
                        Return GetStringByID(1634, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DrawWireframe() As String
                    Get
                        Return GetStringByID(1635, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DrawFlat() As String
                    Get
                        Return GetStringByID(1636, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DrawOriginalValues() As String
                    Get
                        Return GetStringByID(1637, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DrawCurrentValues() As String
                    Get
                        Return GetStringByID(1638, False)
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
                        Return GetStringByID(1646, False)
                    End Get
                End Property

                Public Shared ReadOnly Property UnsupportedOSDetected() As String
                    Get
                        Return GetStringByID(1648, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AskToInstallMSI() As String
                    Get
                        Return GetStringByID(1649, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InstallingMSI() As String
                    Get
                        Return GetStringByID(1650, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DownloadingMSI() As String
                    Get
                        Return GetStringByID(1651, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DownloadComplete() As String
                    Get
                        Return GetStringByID(1652, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DownloadFailed() As String
                    Get
                        Return GetStringByID(1653, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DeletingTemporaryFiles() As String
                    Get
                        Return GetStringByID(1654, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InstallComplete() As String
                    Get
                        Return GetStringByID(1655, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InstallingMSIfailed() As String
                    Get
                        Return GetStringByID(1656, False)
                    End Get
                End Property

                Public Shared ReadOnly Property CheckingFrameworkVersion() As String
                    Get
                        Return GetStringByID(1657, False)
                    End Get
                End Property

                Public Shared ReadOnly Property NotPresent() As String
                    Get
                        Return GetStringByID(1658, False)
                    End Get
                End Property

                Public Shared ReadOnly Property MissingFramework() As String
                    Get
                        Return GetStringByID(1659, False)
                    End Get
                End Property

                Public Shared ReadOnly Property FrameworkOK() As String
                    Get
                        Return GetStringByID(1660, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AskToInstallFramework() As String
                    Get
                        Return GetStringByID(1661, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AskToDownloadAndInstallFramework() As String
                    Get
                        Return GetStringByID(1662, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DownloadingDOTNET() As String
                    Get
                        Return GetStringByID(1663, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InstallDOTNET() As String
                    Get
                        Return GetStringByID(1664, False)
                    End Get
                End Property

                Public Shared ReadOnly Property InstallDOTNETFailed() As String
                    Get
                        Return GetStringByID(1665, False)
                    End Get
                End Property
            End Class

            Public Class ShortcutsDialog

                Public Shared ReadOnly Property ShortcutDiagLabelMsg() As String
                    Get
                        Return GetStringByID(1666, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ShortcutDiagTitle() As String
                    Get
                        Return GetStringByID(1667, False)
                    End Get
                End Property

                Public Shared ReadOnly Property ShortcutDiagSubTitle() As String
                    Get
                        Return GetStringByID(1668, False)
                    End Get
                End Property

                Public Shared ReadOnly Property StartmenuString() As String
                    Get
                        Return GetStringByID(1669, False)
                    End Get
                End Property

                Public Shared ReadOnly Property DesktopString() As String
                    Get
                        Return GetStringByID(1670, False)
                    End Get
                End Property

                Public Shared ReadOnly Property QuickstartString() As String
                    Get
                        Return GetStringByID(1671, False)
                    End Get
                End Property

                Public Shared ReadOnly Property CreateShortcutsForString() As String
                    Get
                        Return GetStringByID(1672, False)
                    End Get
                End Property

                Public Shared ReadOnly Property AllUsersString() As String
                    Get
                        Return GetStringByID(1673, False)
                    End Get
                End Property

                Public Shared ReadOnly Property CurrentUsersString() As String
                    Get
                        Return GetStringByID(1674, False)
                    End Get
                End Property
            End Class
        End Class
#End Region

#Region "Updater"
        Public Class Updater

            Public Shared ReadOnly Property ProductIsNotUpdateable() As String
                Get
                    Return GetStringByID(1692, False)
                End Get
            End Property

            Public Shared ReadOnly Property ShowProxySettings() As String
                Get
                    Return GetStringByID(1693, False)
                End Get
            End Property

            Public Shared ReadOnly Property CheckForUpdates() As String
                Get
                    Return GetStringByID(1694, False)
                End Get
            End Property

            Public Shared ReadOnly Property FileSize() As String
                Get
                    Return GetStringByID(1695, False)
                End Get
            End Property

            Public Shared ReadOnly Property ReleaseNotes() As String
                Get
                    Return GetStringByID(1696, False)
                End Get
            End Property

            Public Shared ReadOnly Property SoftwareUpdate() As String
                Get
                    Return GetStringByID(1701, False)
                End Get
            End Property

            Public Shared ReadOnly Property ASoftwareUpdateIsAvailable() As String
                Get
                    Return GetStringByID(1702, False)
                End Get
            End Property

            Public Shared ReadOnly Property ValidatingSetup() As String
                Get
                    Return GetStringByID(1703, False)
                End Get
            End Property

            Public Shared ReadOnly Property DownloadAndInstall() As String
                Get
                    Return GetStringByID(1704, False)
                End Get
            End Property

            Public Shared ReadOnly Property InitializeDownloadOfChangelog() As String
                Get
                    Return GetStringByID(1705, False)
                End Get
            End Property

            Public Shared ReadOnly Property AbortDownload() As String
                Get
                    Return GetStringByID(1706, False)
                End Get
            End Property

            Public Shared ReadOnly Property TheSoftwareIsUpToDate() As String
                Get
                    Return GetStringByID(1707, False)
                End Get
            End Property

            Public Shared ReadOnly Property UpdateIsInstallingMessage() As String
                Get
                    Return GetStringByID(1708, False)
                End Get
            End Property

            Public Shared ReadOnly Property AnotherUpdaterWarningMessage() As String
                Get
                    Return GetStringByID(1709, False)
                End Get
            End Property

            Public Shared ReadOnly Property UnableToLocateTheIniFile() As String
                Get
                    Return GetStringByID(1710, False)
                End Get
            End Property

            Public Shared ReadOnly Property InvalidApplicationStartMessage() As String
                Get
                    Return GetStringByID(1711, False)
                End Get
            End Property

            Public Shared ReadOnly Property CurrentVersionFormat() As String
                Get
                    Return GetStringByID(1712, False)
                End Get
            End Property

            Public Shared ReadOnly Property FileSizeFormat() As String
                Get
                    Return GetStringByID(1713, False)
                End Get
            End Property

            Public Shared ReadOnly Property ViewChangelog() As String
                Get
                    Return GetStringByID(1714, False)
                End Get
            End Property

            Public Shared ReadOnly Property ChecksumVerificationFailed() As String
                Get
                    Return GetStringByID(1715, False)
                End Get
            End Property

            Public Shared ReadOnly Property DownloadingUpdateFormat() As String
                Get
                    Return GetStringByID(1716, False)
                End Get
            End Property

            Public Shared ReadOnly Property DownloadingUpdateInformationFormat() As String
                Get
                    Return GetStringByID(1717, False)
                End Get
            End Property

            Public Shared ReadOnly Property OpeningChangelogFormat() As String
                Get
                    Return GetStringByID(1718, False)
                End Get
            End Property

            Public Shared ReadOnly Property HideProxySettings() As String
                Get
                    Return GetStringByID(1719, False)
                End Get
            End Property

            Public Shared ReadOnly Property InstalledVersion() As String
                Get
                    Return GetStringByID(1720, False)
                End Get
            End Property

            Public Shared ReadOnly Property ApplicationsToCloseMessage() As String
                Get
                    Return GetStringByID(1721, False)
                End Get
            End Property

            Public Shared ReadOnly Property SetupAbortedOrFailed() As String
                Get
                    Return GetStringByID(1722, False)
                End Get
            End Property

            Public Shared ReadOnly Property LoadingOnlineInformationen() As String
                Get
                    Return GetStringByID(1723, False)
                End Get
            End Property

            Public Shared ReadOnly Property PdfViewerNeededMesssage() As String
                Get
                    Return GetStringByID(1724, False)
                End Get
            End Property

            Public Shared ReadOnly Property ConfigureProxyServerHeadline() As String
                Get
                    Return GetStringByID(1725, False)
                End Get
            End Property

            Public Shared ReadOnly Property NoProxy() As String
                Get
                    Return GetStringByID(1726, False)
                End Get
            End Property

            Public Shared ReadOnly Property AutodetectProxyServerSettings() As String
                Get
                    Return GetStringByID(1727, False)
                End Get
            End Property

            Public Shared ReadOnly Property ManualProxyConfiguration() As String
                Get
                    Return GetStringByID(1728, False)
                End Get
            End Property

            Public Shared ReadOnly Property InstallUpdate() As String
                Get
                    Return GetStringByID(1729, False)
                End Get
            End Property

            Public Shared ReadOnly Property TheUpdateIsReadyToInstall() As String
                Get
                    Return GetStringByID(1730, False)
                End Get
            End Property

            Public Shared ReadOnly Property CantFindUpdaterExeFile() As String
                Get
                    Return GetStringByID(1880, False)
                End Get
            End Property

            Public Shared ReadOnly Property PleaseRestartApplicationToApplyTheUpdate() As String
                Get
                    Return GetStringByID(1940, False)
                End Get
            End Property

            Public Shared ReadOnly Property ReplaceCurrentChipDatabase() As String
                Get
                    Return GetStringByID(1941, False)
                End Get
            End Property
        End Class
#End Region

#Region "Other"
        Public Class Other

            Public Shared ReadOnly Property ChecksumOfFileTooltip() As String
                Get
                    Return GetStringByID(1755, False)
                End Get
            End Property

            Public Shared ReadOnly Property Converter() As String
                Get
                    Return GetStringByID(1813, False)
                End Get
            End Property
        End Class
#End Region

        Public Class Bugs

            Public Shared ReadOnly Property OhDearABug() As String
                Get
                    Return GetStringByID(1844, False)
                End Get
            End Property

            Public Shared ReadOnly Property BugWelcomeMessage() As String
                Get
                    Return GetStringByID(1845, False)
                End Get
            End Property

            Public Shared ReadOnly Property Fehlerdetailsanzeigen() As String
                Get
                    Return GetStringByID(1846, False)
                End Get
            End Property

            Public Shared ReadOnly Property InnerException() As String
                Get
                    Return GetStringByID(1847, False)
                End Get
            End Property

            Public Shared ReadOnly Property SendReport() As String
                Get
                    Return GetStringByID(1848, False)
                End Get
            End Property

            Public Shared ReadOnly Property AdditionalInformation() As String
                Get
                    Return GetStringByID(1849, False)
                End Get
            End Property

            Public Shared ReadOnly Property ResponseAddress() As String
                Get
                    Return GetStringByID(1850, False)
                End Get
            End Property

            Public Shared ReadOnly Property SaveResponseAddress() As String
                Get
                    Return GetStringByID(1851, False)
                End Get
            End Property

            Public Shared ReadOnly Property ErrorDescription() As String
                Get
                    Return GetStringByID(1852, False)
                End Get
            End Property

            Public Shared ReadOnly Property Subject() As String
                Get
                    Return GetStringByID(1853, False)
                End Get
            End Property

            Public Shared ReadOnly Property Attachments() As String
                Get
                    Return GetStringByID(1854, False)
                End Get
            End Property

            Public Shared ReadOnly Property ExeWarning() As String
                Get
                    Return GetStringByID(1855, False)
                End Get
            End Property

            Public Shared ReadOnly Property BugReportSuccessfully() As String
                Get
                    Return GetStringByID(1874, False)
                End Get
            End Property

        End Class

        Public Class Logging

            Public Shared ReadOnly Property FolderForLogFiles() As String
                Get
                    Return GetStringByID(1881, False)
                End Get
            End Property

            Public Shared ReadOnly Property ga() As String
                Get
                    Return GetStringByID(1882, False)
                End Get
            End Property

            Public Shared ReadOnly Property IncludeDebugMessages() As String
                Get
                    Return GetStringByID(1883, False)
                End Get
            End Property

        End Class

        Public Class Shortcuts

            Public Shared ReadOnly Property Ctrl_V() As String
                Get
                    Return GetStringByID(1905, False)
                End Get
            End Property

            Public Shared ReadOnly Property Ctrl_X() As String
                Get
                    Return GetStringByID(1906, False)
                End Get
            End Property

            Public Shared ReadOnly Property Ctrl_C() As String
                Get
                    Return GetStringByID(1907, False)
                End Get
            End Property

            Public Shared ReadOnly Property Del() As String
                Get
                    Return GetStringByID(1908, False)
                End Get
            End Property

            Public Shared ReadOnly Property Ctrl_A() As String
                Get
                    Return GetStringByID(1909, False)
                End Get
            End Property
        End Class
    End Class

End Class
End Namespace
