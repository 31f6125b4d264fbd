/*
 * Splits an expression string into tokens: integers, reals, upper-cased names, arithmetic,
 * comparison and logical operators, parentheses and commas. The constructor runs the scan at once.
 * Convert moves one cursor through the characters, skips whitespace and dispatches on the first
 * character to Number, Label or the operator switch, then appends END. The constructor catches any
 * exception, keeps its message and clears valid, so callers should check valid before using obj.
 */
using System;
using System.Collections.Generic; // List
using System.Linq; //contains

namespace ExprLn
{
	internal class Token
	{
		// プロパティ
		public bool valid;

		// フィールド
		private char[] source;
		/// <summary>
		/// Shared cursor; Number, Label and skipsp each leave it on the first unconsumed character.
		/// </summary>
		private int index;
		/// <summary>
		/// Tokens in input order, ending with END after a successful scan; after a failure it holds
		/// only the tokens added before the error.
		/// </summary>
		public List<TokenCode> obj;

		public string errmsg;

		// メソッド
		public Token(string s){
			source = s.ToCharArray();
			obj = new List<TokenCode>();
			index = 0;

			// Malformed reals, unknown symbols and Int64.Parse overflow all end here instead of
			// propagating.
			try{
				Convert();
				valid = true;
			}
			catch (Exception e){
				errmsg = e.Message;
				valid = false;
			}
		}


		// パースするメソッド
		public void Convert() {
			while(skipsp()){
				var c = source[index];
				// A leading '.' as in '.5' is neither digit nor letter and reaches the
				// unknown-symbol error.
				if( Char.IsDigit(c)){
					Number();
				}
				else if (IsAlpha_(c)){
					Label();
				}
				else{
					switch(c){
					case '+':
						obj.Add(new TokenCode( TokenCode.TOKEN.PLUS));
						index++;
						break;
					case '-':
						obj.Add(new TokenCode( TokenCode.TOKEN.MINUS));
						index++;
						break;
					case '*':
						obj.Add(new TokenCode( TokenCode.TOKEN.MUL));
						index++;
						break;
					case '/':
						obj.Add(new TokenCode( TokenCode.TOKEN.DIV));
						index++;
						break;
					case '%':
						obj.Add(new TokenCode( TokenCode.TOKEN.MOD));
						index++;
						break;
					case '(':
						obj.Add(new TokenCode( TokenCode.TOKEN.KAKKO));
						index++;
						break;
					case ')':
						obj.Add(new TokenCode( TokenCode.TOKEN.KOKKA));
						index++;
						break;
					case ',':
						obj.Add(new TokenCode( TokenCode.TOKEN.COMMA));
						index++;
						break;
					case '>':
						// Peeks at the next character: '>=' consumes two characters and a lone '>'
						// consumes one.
						if( source[index+1]=='='){
							obj.Add(new TokenCode( TokenCode.TOKEN.GE));
							index+=2;
						}else{
							obj.Add(new TokenCode( TokenCode.TOKEN.GT));
							index++;
						}
						break;
					case '<':
						if( source[index+1]=='='){
							obj.Add(new TokenCode( TokenCode.TOKEN.LE));
							index+=2;
						}else{
							obj.Add(new TokenCode( TokenCode.TOKEN.LT));
							index++;
						}
						break;
					// A single '=' is rejected; only '==' is accepted, just as only '&&' and '||'
					// are below.
					case '=':
						if( source[index+1]=='='){
							obj.Add(new TokenCode( TokenCode.TOKEN.EQ));
							index+=2;
						}else{
							throw new Exception("知らない記号");
						}
						break;
					case '!':
						if( source[index+1]=='='){
							obj.Add(new TokenCode( TokenCode.TOKEN.NE));
							index+=2;
						}else{
							obj.Add(new TokenCode( TokenCode.TOKEN.NOT));
							index++;
						}
						break;
					case '&':
						if( source[index+1]=='&'){
							obj.Add(new TokenCode( TokenCode.TOKEN.AND));
							index+=2;
						}else{
							throw new Exception("知らない記号");
						}
						break;
					case '|':
						if( source[index+1]=='|'){
							obj.Add(new TokenCode( TokenCode.TOKEN.OR));
							index+=2;
						}else{
							throw new Exception("知らない記号");
						}
						break;
					default:
						throw new Exception("知らない記号");
					}
				}

			}
			obj.Add(new TokenCode( TokenCode.TOKEN.END));
		}

		// 数値
		private void Number(){
			// Digits without a following '.' become an INT. An exponent is recognised only after a
			// decimal point, so '12E3' yields INT 12 followed by the label E3.
			var sb = new System.Text.StringBuilder();
			while(index < source.Length){
				var c = source[index];
				if( ! Char.IsDigit(c)){break;}
				sb.Append(c);
				index++;
			}

			// ドットチェック
			if( index < source.Length && source[index] == '.'){
				sb.Append(source[index]);
				index++;

				while(index < source.Length){
					var c = source[index];
					if( ! Char.IsDigit(c)){break;}
					sb.Append(c);
					index++;
				}

				// パワー値
				if(skipsp()){
					var c = Char.ToUpper(source[index]);

					if(c == 'E' || c == 'D'){
						sb.Append('E');
						index++;

						if(index >= source.Length){
							throw new Exception("実数表記の誤り");
						}

						c = source[index];
						if(c == '+' || c == '-'){
							sb.Append(c);
							index++;
						}

						// At least one digit must follow E and its optional sign, so '1.0E+'
						// throws.
						if(index >= source.Length || ! Char.IsDigit(source[index])){
							throw new Exception("実数表記の誤り");
						}

						while(index < source.Length){
							 c = source[index];
							if( ! Char.IsDigit(c)){break;}
							sb.Append(c);
							index++;
						}
					}
				}

				// InvariantCulture keeps '.' as the decimal separator whatever the machine's
				// locale.
				obj.Add(new TokenCode( Double.Parse(sb.ToString(), System.Globalization.CultureInfo.InvariantCulture)));
			}
			else{
				obj.Add(new TokenCode( Int64.Parse(sb.ToString())));
			}
		}

		// 変数名
		private void Label(){
			var sb = new System.Text.StringBuilder();
			while(index < source.Length){
				var c = source[index];
				if( ! IsAlNum_(c)){break;}
				sb.Append(c);
				index++;
			}
			// Names are upper-cased, so 'abc' and 'ABC' give the same LABEL.
			obj.Add(new TokenCode( sb.ToString().ToUpper()));
		}

		// 空白はスキップ
		private bool skipsp(){
			while(index < source.Length){
				// Any character at or below the space code, including tabs and newlines, counts as
				// whitespace.
				if(source[index] > ' '){return true;}
				index++;
			}
			return false;
		}

		private bool IsAlpha(char c){
			c = Char.ToUpper(c);
			return  'A' <= c && c <= 'Z';
		}

		private bool IsAlpha_(char c){
			return IsAlpha(c) || c=='_';
		}

		private bool IsAlNum(char c){
			return IsAlpha(c) || Char.IsDigit(c);
		}

		private bool IsAlNum_(char c){
			return IsAlNum(c) || c=='_';
		}
	}

/// <summary>
/// code tells which of intval, fltval or labelval holds the value; the others keep 0 or an empty
/// string.
/// </summary>
internal class TokenCode {
		public enum TOKEN{
			/// <summary>
			/// KAKKO and KOKKA are the tokens Convert emits for '(' and ')'.
			/// </summary>
			END,PLUS,MINUS,MUL,DIV,MOD,LT,LE,GT,GE,EQ,NE,NOT,AND,OR,KAKKO,KOKKA,COMMA,INT,FLOAT,LABEL
		};

		public TOKEN code;
		public long intval;
		public double fltval;
		public string labelval="";

		public TokenCode(TOKEN code) {
			this.code=code;
		}

		public TokenCode(long val) {
			code = TOKEN.INT;
			intval=val;
		}

		public TokenCode(double val) {
			code = TOKEN.FLOAT;
			fltval=val;
		}

		public TokenCode(string val) {
			code = TOKEN.LABEL;
			labelval=val.ToUpper();
		}
	}
}
