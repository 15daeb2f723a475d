' Maps an integer route-command code to the help text and the short title shown for that routing
' command. Both functions use the same codes, 0 to 6, 9 and 10, so a new command must be added to
' both. Any other code, including 7, 8 or a negative value, falls to Case Else and gets a fixed
' "no help" or "no description" string.
Imports Microsoft.VisualBasic
Imports System.Text

Public Class uiHelpText

    Dim helpText As String = ""
    Dim descriptionText As String = ""

    ''' <summary>
    ''' Builds the longer help text for a command, with lines joined by CR/LF.
    ''' </summary>
    Public Function GetHelpText(ByVal routeCommand As Integer) As String
        Dim st As New StringBuilder()

        Select Case routeCommand

            Case 0 'WebRouteGeometry
                st.Append("Creates directions from a start point to a finish point")

            Case 1 '"Client side routing"
                st.Append("Finds on a specific overlay the item nearest to the nominated position as defined by the routing expression.")

            Case 2 '"Isochrones"
                ' For example, code 2 returns this sentence, then a CR/LF, then the sentence about
                ' selecting a point item.
                st.Append("Determine which part of the network can be reached from selected locations within limits.")
                st.Append(vbCrLf)
                st.Append("At least one point item must be selected.")

            Case 3 '"Link Points"
                st.Append("Find routes from a single point to all points on a selected overlay.")
                st.Append(vbCrLf)
                st.Append("Use with 'Straight Line' to create spider diagrams")

            Case 4 '"Match Points"
                st.Append("Find routes between points which are matched on the basis of an attribute.")

            Case 5 '"Measure Route"
                st.Append("Measure a route between two points using the Routing Tools' Settings")

            Case 6 '"MultiPoint routing"
                st.Append("Calculates routes between one set of points and another set of points")
                st.Append(vbCrLf)
                st.Append("Output is in CSV format and, optionally, as an overlay")

            Case 9 '"Routing Settings"
                ' Code 9 returns four lines: three CR/LF breaks separate the four settings
                ' sentences, and no break follows the last one.
                st.Append("Set road speeds for ITN")
                st.Append(vbCrLf)
                st.Append("Define your own routing expression")
                st.Append(vbCrLf)
                st.Append("Set no-go areas for network routing")
                st.Append(vbCrLf)
                st.Append("Plus other miscellaneous settings")

            Case 10 '"Itinerary"
                st.Append("Calculates the route between a series of points")

            ' Codes 7 and 8 have no case, so they land here like any unknown code.
            Case Else
                st.Append("No help for this command")

        End Select

        Return st.ToString

    End Function

    ''' <summary>
    ''' Returns the short title for the same codes that GetHelpText accepts, so it can label the
    ''' text that GetHelpText returns.
    ''' </summary>
    Public Function GetHelpDescription(ByVal routeCommand As Integer) As String
        Dim st As New StringBuilder()

        Select Case routeCommand

            Case 0 'WebRouteGeometry
                st.Append("Route Directions")

            Case 1 '"Client side routing"
                st.Append("Find my nearest")

            Case 2 '"Isochrones"
                st.Append("Create Isochrones")

            Case 3 '"Link Points"
                st.Append("Link Points")

            Case 4 '"Match Points"
                st.Append("Match Points")

            Case 5 '"Measure Route"
                st.Append("Measure Route")

            Case 6 '"MultiPoint routing"
                st.Append("Multi-point Routing")

            Case 9 '"Routing Settings"
                st.Append("Routing Settings")

            Case 10 '"Itinerary"
                st.Append("Itinerary")

            ' An unknown code gets this fixed string, which differs from the GetHelpText fallback.
            Case Else
                st.Append("No description for this command")

        End Select

        Return st.ToString

    End Function

End Class
