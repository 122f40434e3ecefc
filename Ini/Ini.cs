/*
 * Binds named settings to value holders (the wrapper classes here, boxed int or double values, or
 * WinForms controls) and saves them as "name,value" lines in a Shift-JIS text file. The
 * constructor takes alternating name and object arguments and wraps each pair in an IniItems.
 * ReadIni passes every file line to every item, and an item takes the value only when the name
 * matches case-insensitively. WriteIni rewrites the whole file from each item's ToString. Items
 * choose their behaviour by the exact runtime type of the held object, so a subclass of a
 * supported control falls to the default case and throws.
 */
using System;
using System.Text;
using System.IO;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

// 整数のiniオブジェクトクラス
public class IntIni
{
	/// <summary>
	/// The holder is a reference type, so the caller keeps the same instance and sees values loaded
	/// by ReadIni.
	/// </summary>
	public int Value;
	public override string ToString()
	{
		return Value.ToString();
	}
}

// 小数のiniオブジェクトクラス
public class DoubleIni
{
	public double Value;
	public override string ToString()
	{
		return Value.ToString();
	}
}

// 文字列のiniオブジェクトクラス
public class StringIni
{
	/// <summary>
	/// No ToString override, so IniItems.ToString reads Value directly.
	/// </summary>
	public string Value;
}

// bool値のiniオブジェクトクラス
public class BoolIni
{
	public bool Value;
	public override string ToString()
	{
		return Value.ToString();
	}
}

// INIファイルの読み書き用クラス
public class Ini
{
	// INI情報（Nameはキー文字列、Itemは追加するオブジェクトを格納）
	public IniItems[] Items;

	public Ini(params System.Object[] Prms)
	{
		int k;

		// An odd count, such as three arguments, would leave a name without an object.
		if (Prms.Length % 2 != 0)
		{
			throw new System.ApplicationException("Ini.New(ByVal ParamArray Prms() As Object) : 引数の数は偶数でなくてはいけません。");
		}

		// 配列サイズ変更
		Items = new IniItems[Prms.Length / 2];

		// k steps through the names, so six arguments fill Items[0], Items[1] and Items[2].
		for( k = 0; k <= Prms.Length - 1; k += 2) {
            Items[k / 2] = new IniItems(Conversions.ToString(Prms[k]), ref Prms[k + 1]);

			// comboboxの場合はリストが一つ以上ないと、
			// selectedIndexを設定した時点で例外が発生するため回避
            if (Prms[k + 1].GetType() == typeof(ComboBox))
            {
                if (((ComboBox)Prms[k + 1]).Items.Count > 0)
                {
                    ((ComboBox)Prms[k + 1]).SelectedIndex = 0;
                }
            }
		}
	}

	// INIファイルの内容を読み込んで、現在値を設定
	public void ReadIni()
	{
      if (!File.Exists(PathIni())) {
        return;
      }

		int k;
		string str;

	   	System.IO.StreamReader cFileIn = new System.IO.StreamReader(PathIni(), System.Text.Encoding.GetEncoding("shift-jis"));

		try {
			while (true)
			{
				str = cFileIn.ReadLine();
				if (str == null)
				{
					break;
				}
				// Only the text before the second comma is used: "Path,a,b" yields "a". Lines with
				// no comma are skipped.
				string[] strList = str.Split(',');
				if ( strList.Length >= 2)
				{
					// Every item sees every line, so if the file repeats a name, the last line
					// wins. If two items share a name, both receive the value.
					for ( k = 0; k <= Items.Length - 1; k++){
						Items[k].SetValueWithChkName(strList[0], strList[1]);
					}
				}
			}
		} finally {
			cFileIn.Close();
		}
	}

	// INIファイルの内容を書き込む
	public void WriteIni()
	{
    int k;
		// false overwrites the file, so entries with no matching item are dropped.
		StreamWriter cFileOut = new StreamWriter(PathIni(), false, System.Text.Encoding.GetEncoding("shift-jis"));
		try {
			for ( k = 0; k <= Items.Length - 1 ; k++) {
					// Items[k] is typed IniItems, so this calls the hiding ToString below, not
					// object.ToString.
					cFileOut.WriteLine(Items[k].ToString());
			}
		} finally {
			cFileOut.Close();
		}
	}
	// INIファイルのパスを絶対パス名で返す
	public string PathIni()
	{
		// For C:\App\tool.exe this gives C:\App\tool.ini.
		return Path.GetDirectoryName(Application.ExecutablePath) + @"\" + Path.GetFileNameWithoutExtension(Application.ExecutablePath) + ".ini";
	}

	// Iniクラス内で用いる"項目ごと"のクラス
	public class IniItems
	{
		public string Name;
		public object Item;

		public IniItems(string Name, ref object Item)
		{
            this.Name = Name;
            // A null object is rejected here rather than failing later on GetType.
            if (Item == null)
			{
				throw new System.ApplicationException("Ini.IniItems.New(ByVal Name As String, ByVal Item As Object) : IniクラスのItemsには必ず初期化済のオブジェクトを使用してください。未初期化の文字列はNothing扱いになりますので特に注意してください。Name=" + Name + " TypeName(Item)=" + Information.TypeName(Item));
			}

			this.Item = Item;
		}

		// 名前が一致したらセット
		public void SetValueWithChkName(string StrName, string StrItem)
		{
			// Both names are upper-cased before the ordinal compare, so "width" matches "WIDTH".
			if ( System.String.CompareOrdinal( Name.ToUpper(), StrName.ToUpper()) == 0 ) {
				SetValue(StrItem);
			}
		}

		// Iniクラスの値をコントロールにセット
		public void SetValue(string Str)
		{
			System.Type type = Item.GetType();

			// 例外が分からなくなるので、、try使いたくないなぁ

			// "Is"を使うには、１つずつ" If type Is X Then"のように判定するしかないので switchで済ます
			switch (type)
			{
				case var t when t.Equals(typeof(StringIni)):
					((StringIni)Item).Value = Str;
					break;
				case var t when t.Equals(typeof(IntIni)):
					((IntIni)Item).Value = Conversions.ToInteger(Str);
					break;
				case var t when t.Equals(typeof(DoubleIni)):
					((DoubleIni)Item).Value = Conversions.ToDouble(Str);
					break;
				case var t when t.Equals(typeof(int)):
					// A boxed int cannot be changed in place, so Item is replaced. The new value
					// is reachable only through this item's Item field, not through the caller's
					// original variable.
					Item = Conversions.ToInteger(Str);
					break;
				case var t when t.Equals(typeof(double)):
					Item = Conversions.ToDouble(Str);
					break;
				case var t when t.Equals(typeof(BoolIni)):
					((BoolIni)Item).Value = Conversions.ToBoolean(Str);
					break;
				case var t when t.Equals(typeof(TextBox)):
					((TextBox)Item).Text = Str;
					break;
				case var t when t.Equals(typeof(CheckBox)):
					((CheckBox)Item).Checked = Conversions.ToBoolean(Str);
					break;
				case var t when t.Equals(typeof(ComboBox)):
					// すこし遅いかもだけど、ComboBoxには、selectedindex=0をIni.New内でしているので対策
					// 重要なComboBoxには、必ずリストを作っておくこと。
					SetComboBox((ComboBox)Item, Str);
					break;
				case var t when t.Equals(typeof(TrackBar)):
					((TrackBar)Item).Value = Conversions.ToInteger(Str);
					break;

				case null:
					throw new System.ApplicationException("Ini.IniItems.SetValue(ByVal Str As String) : IniクラスのItemsには必ず初期化済のオブジェクトを使用してください。未初期化の文字列はNothing扱いになりますので特に注意してください。" + type.ToString());
				default:
					throw new System.ApplicationException("Ini.IniItems.SetValue(ByVal Str As String) : 未対応の型です。" + type.ToString());
			}
		}

		/// <summary>
		/// If no entry matches, the selection stays as it was, which is index 0 when the
		/// constructor set it.
		/// </summary>
		private void SetComboBox( ComboBox cmb, string Str) {
			int a;
			for ( a = 0; a <= cmb.Items.Count-1; a++) {
				// The match ignores case, so "red" selects an entry shown as "Red".
				if ( Str.ToUpper() == cmb.Items[a].ToString().ToUpper()) {
					cmb.SelectedIndex = a;
					return;
				}
			}
		}

		// 文字列で出力
		public new object ToString()
		{

			// Declared with new, this runs only through an IniItems-typed reference and returns
			// the line that WriteIni writes.
			System.Type type = Item.GetType();

			// 例外が分からなくなるので、、try使いたくないなぁ

			// "Is"を使うには、１つずつ" If type Is X Then"のように判定するしかないので switchで済ます
			switch (type)
			{
				// 変数文字として見てね＞＞　　コントロール内のValueを返す
				case var t when t.Equals(typeof(StringIni)):
					return Name + "," + ((StringIni)Item).Value;

				case var t when t.Equals(typeof(IntIni)):
					return Name + "," + Item.ToString();

				case var t when t.Equals(typeof(DoubleIni)):
					return Name + "," + Item.ToString();

				case var t when t.Equals(typeof(int)) || t.Equals(typeof(double)):
					return Name + "," + Item.ToString();

				case var t when t.Equals(typeof(BoolIni)):
					return Name + "," + Item.ToString();

				// 実体文字＞＞　と同じでコントロールのプロパティを返す
				case var t when t.Equals(typeof(TextBox)):
					return Name + "," + ((TextBox)Item).Text;

				case var t when t.Equals(typeof(ComboBox)):
					// The visible text is saved, and SetComboBox later finds it again by matching
					// entry text.
					return Name + "," + ((ComboBox)Item).Text;

				case var t when t.Equals(typeof(CheckBox)):
					// Writes True or False, which Conversions.ToBoolean reads back.
					return Name + "," + ((CheckBox)Item).Checked.ToString();

				case var t when t.Equals(typeof(TrackBar)):
					return Name + "," + ((TrackBar)Item).Value.ToString();

				default:
					throw new System.ApplicationException("Ini.IniItems.ToString() : 未対応の型です。" + type.ToString());
			}
		}
	}
}
