Option Strict Off
Option Explicit On

Module basEarthDef

	'エラーコード（ErrLogMake のコード）
	Public Enum ErrMsg As Short
		ERR_ID_40 = -40     '申請書情報設定
		ERR_ID_41 = -41     '申請書情報ファイル_フォルダ名指定後格納処理
		ERR_ID_42 = -42     '申請書情報ファイルの読み込み
		ERR_ID_46 = -46     '申請書情報ファイルの保存
	End Enum

End Module
