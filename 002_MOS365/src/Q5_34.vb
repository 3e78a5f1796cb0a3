''' <summary>
''' Grades a picture brightness/contrast task. The WordOpenXML must contain exactly one picture
''' whose name begins with "図 1". The last inline picture in the document must have
''' brightness/contrast as its first picture effect, with parameters 0.4 and 0.2.
''' </summary>
Public Class Q5_34
    Inherits Q5Base

    Dim logger As log4net.ILog = log4net.LogManager.GetLogger("LQ534")

    Protected Overrides Function Mark() As Boolean
        Dim retObj As New clsResult

        logger.Info("QE01")
        Try
            Dim App As Microsoft.Office.Interop.Word.Application
            Dim doc As Microsoft.Office.Interop.Word.Document
            App = _Word.App
            doc = App.ActiveDocument
            Dim domWordOpenXml As New System.Xml.XmlDocument
            Dim xmlNamespaceMngr As System.Xml.XmlNamespaceManager
            Dim xmlNameTbl As System.Xml.XmlNameTable
            Dim objNodeList As System.Xml.XmlNodeList
            Dim objNode As System.Xml.XmlNode
            Dim grIcon As Integer

            xmlNameTbl = domWordOpenXml.NameTable
            xmlNamespaceMngr = New System.Xml.XmlNamespaceManager(xmlNameTbl)
            clsXml.AddNamespace(xmlNamespaceMngr)
            domWordOpenXml.LoadXml(doc.WordOpenXML)
            ' pic:cNvPr holds each picture's non-visual properties, including the name attribute
            ' tested below.
            objNodeList = domWordOpenXml.SelectNodes("//pic:cNvPr", xmlNamespaceMngr)

            grIcon = 0
            For Each objNode In objNodeList
                If BeginWith(objNode.Attributes("name").Value, "図 1") Then
                    grIcon = grIcon + 1
                End If
            Next
            retObj.AddResult(grIcon = 1)   '1つのアイコンだけで判定

            If doc.InlineShapes.Count <> 0 Then
                Dim iconNumber As Integer = 0
                Dim block As Integer
                Dim blockCnt As Integer
                blockCnt = doc.InlineShapes.Count
                For block = 1 To blockCnt
                    ' Later pictures overwrite earlier ones, so the last inline picture is graded;
                    ' inline shapes of other types are ignored.
                    If doc.InlineShapes(block).Type = Microsoft.Office.Interop.Word.WdInlineShapeType.wdInlineShapePicture Then      '図の場所を特定する
                        iconNumber = block
                    End If
                Next
                If iconNumber > 0 Then
                    ' Only the first entry in PictureEffects is examined; if any other effect
                    ' comes first, a failure is recorded.
                    If doc.InlineShapes(iconNumber).Fill.PictureEffects.Item(1).Type = Microsoft.Office.Core.MsoPictureEffectType.msoEffectBrightnessContrast Then
                        ' Both parameters are converted to Single and compared exactly, the first
                        ' with 0.4 and the second with 0.2.
                        retObj.AddResult(CSng(doc.InlineShapes(iconNumber).Fill.PictureEffects.Item(1).EffectParameters.Item(1).Value) = 0.4F)
                        retObj.AddResult(CSng(doc.InlineShapes(iconNumber).Fill.PictureEffects.Item(1).EffectParameters.Item(2).Value) = 0.2F)
                    Else
                        retObj.AddResult(False)
                    End If
                Else
                    retObj.AddResult(False)
                End If
            Else
                retObj.AddResult(False)
            End If

        Catch ex As Exception
            logger.Warn("QE03")
            retObj.AddResult(False)
        End Try

        logger.Info("QE02")
        Return retObj.IsRight
    End Function
End Class
