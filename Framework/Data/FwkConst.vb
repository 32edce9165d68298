Namespace Data

    ''' <summary>
    ''' フレームワークの定数
    ''' </summary>
    Public Class FwkConst

        ''' <summary>端末の設置形態 (レジストリ SystemInfo\LocalType)</summary>
        Public Enum LocalType
            ''' <summary>
            ''' Values are set explicitly to 1 and 2, so an integer 0 matches no named member.
            ''' </summary>
            HonsyaSingle = 1
            ShitenSingle = 2
        End Enum

        ''' <summary>マルチローシートの項目ヘルプの表示タイプ</summary>
        Public Enum MultiRowSheetHelpKind
            ''' <summary>
            ''' All is the only member and takes the implicit value 0.
            ''' </summary>
            All
        End Enum

        ''' <summary>個人番号管理のロック状態</summary>
        Public Enum MyNumberLockStatus
            ''' <summary>
            ''' The values are implicit (Unlocked = 0, Locked = 1), so a default or unset variable
            ''' reads as Unlocked.
            ''' </summary>
            Unlocked
            Locked
        End Enum

        ''' <summary>顧問先IDの重複</summary>
        Public Enum DuplicateKomonsakiIDFlg
            ''' <summary>
            ''' None = 0 and Duplicate = 1 by declaration order. Reordering these members would
            ''' change their integer values.
            ''' </summary>
            None
            Duplicate
        End Enum

        ''' <summary>事務所の連携区分</summary>
        Public Enum JimushoRenkeiKbn
            ''' <summary>
            ''' None is the only member and takes the value 0.
            ''' </summary>
            None
        End Enum

        ''' <summary>顧問先の連携状態</summary>
        Public Enum KomonsakiRenkeiStatus
            ''' <summary>
            ''' None is the only member and takes the value 0.
            ''' </summary>
            None
        End Enum

        ''' <summary>オプションライセンスの区分</summary>
        Public Enum OptionLicenceKbn
            ''' <summary>
            ''' Invalid = 0 is also the default value of an unset field.
            ''' </summary>
            Invalid
            Available
        End Enum

        ''' <summary>財務サブシステムの種類 (財務か経理か)</summary>
        Public Enum ZaiSystemKbn
            ''' <summary>
            ''' The values come from declaration order (isKeiri = 0, isZaimu = 1). Reordering the
            ''' members changes the integers.
            ''' </summary>
            isKeiri
            isZaimu
        End Enum

    End Class

End Namespace
