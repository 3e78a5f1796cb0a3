Imports System.Runtime.InteropServices

' 認証コード(code.txt)の暗号化対象となるGUID(dlgInputAuthAnswer.GetGuid)
<Assembly: Guid("5c75107a-2493-402d-97a7-7d0c71e85331")>

' ログ設定はWD365S.exe.config(app.config)のlog4netセクション
<Assembly: log4net.Config.XmlConfigurator(Watch:=False)>
