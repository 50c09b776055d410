/*
 * Holds a purchase-order line record built on SalesItemLine, a static codec for XML character
 * entities, and helpers that read text and attribute values from parsed request nodes.
 * PurchaseOrderLine adds five fields to the inherited ones and places them all, in a fixed order,
 * in its Children array during OnInitialize. XmlTextCodec escapes text with EncodeXmlEntities and
 * reverses it with DecodeXmlEntities, and both pass hexadecimal references through untouched. Its
 * instance methods slice node text out of the shared source by offsets. FixCharacterEncoding can
 * reinterpret inner text as Windows-1252 when fixEncoding is set.
 */
using System;
using System.Text;
using System.Security;
using System.Xml;
using System.Globalization;
using System.Data;

namespace QuickBooksInterop {
	internal sealed class PurchaseOrderLine:SalesItemLine{
		internal static byte[] EncodedBytes;
		private TriStateBoolField IsManuallyClosed;
		private StringField ManufacturerPartNumber;
		private FloatField ReceivedQuantity;
		private BoolField IsPrintItemsInGroup;
		private CurrencyField TotalAmount;
		public PurchaseOrderLine() {
			Reset("PurchaseOrderLine", 1, 1, 2);
		}
		/// <summary>
		/// This constructor does the same setup as the default one, then adds the text as an item
		/// and also keeps it as FallbackValue.
		/// </summary>
		public PurchaseOrderLine(string text) {
			Reset("PurchaseOrderLine", 1, 1, 2);
			AddItem(text);
			FallbackValue = text;
		}
		/// <summary>
		/// base.OnInitialize runs first so the inherited fields used below exist before they go
		/// into Children. The array is sized for exactly the 22 fields appended here, so adding a
		/// field also needs a larger array.
		/// </summary>
		protected internal override void OnInitialize(){
			base.OnInitialize();
			IsManuallyClosed = new TriStateBoolField(null, 0, "IsManuallyClosed", "IsManuallyClosed", 2, 1, 0x2);
			ManufacturerPartNumber = new StringField(null, "", "PartNumber", "ManufacturerPartNumber", 1, 1, 0x2);
			ReceivedQuantity = new FloatField(null, "", "ReceivedQuantity", "ReceivedQuantity", 2, 0x2, 0);
			TotalAmount = new CurrencyField(null, "", "TotalAmount", "TotalAmount", 1, 0x1, 0);
			IsPrintItemsInGroup = new BoolField(null, false, "IsPrintItemsInGroup", "IsPrintItemsInGroup", 1, 1, 0);
			ManufacturerPartNumber.SetContactName("7.0");
			ChildCount = 0;
			Children = new QbField[22];
			Children[ChildCount++]=identifier;
			Children[ChildCount++]=LineId;
			Children[ChildCount++]=listRef;
			Children[ChildCount++]=ManufacturerPartNumber;
			Children[ChildCount++]=Quantity;
			Children[ChildCount++]=ratio;
			Children[ChildCount++]=note;
			Children[ChildCount++]=OverrideUOMSet;
			Children[ChildCount++]=IsPrintItemsInGroup;
			Children[ChildCount++]=TotalAmount;
			Children[ChildCount++]=Rate;
			Children[ChildCount++]=ClassRef;
			Children[ChildCount++]=IsTaxable;
			Children[ChildCount++]=CustomerRef;
			Children[ChildCount++]=InventorySiteRef;
			Children[ChildCount++]=ServiceDate;
			Children[ChildCount++]=OverrideItemAccountRef;
			Children[ChildCount++]=ReceivedQuantity;
			Children[ChildCount++]=IsManuallyClosed;
			Children[ChildCount++]=OverrideItemAccount;
			Children[ChildCount++]=Other1;
			Children[ChildCount++]=Other2;
		}
		public string IsAssembly(){
			return ManufacturerPartNumber.GetValue();
		}
		public int GetState(){
			return IsManuallyClosed.GetState2();
		}
		public string GetForceFullAddress(){
			return ReceivedQuantity.GetValue();
		}
		public bool BuildXmlText(){
			return IsPrintItemsInGroup.GetFlag();
		}
		public string IsSimplified(){
			return TotalAmount.GetAmount();
		}
		public void SetBaseTagName(string value){
			// Each setter calls RequireNotInGroup before it changes its field.
			RequireNotInGroup();
			ManufacturerPartNumber.Render(value);
		}
		public void SetClosedState(int state){
			RequireNotInGroup();
			IsManuallyClosed.SetState(state);
		}
	}
	internal sealed class XmlTextCodec:XmlDocumentReader{
		public bool fixEncoding=false;
		public XmlTextCodec():base(null,new object()){}
		public static string DecodeXmlEntities(string text){
			string result="";
			for(int i=0;i<text.Length;i++){
				if(text[i]=='&'){
					// Each recognised named entity moves i to its last character, since the loop
					// adds one more; for "&amp;" that is i+=4 over five characters.
					if(StringUtil.Substring(text,i,i+4).Equals("&lt;")){
						result+="<";
						i+=3;
					} else if(StringUtil.Substring(text,i,i+4).Equals("&gt;")){
						result+=">";
						i+=3;
					} else if(StringUtil.Substring(text,i,i+5).Equals("&amp;")){
						result+="&";
						i+=4;
					} else if(StringUtil.Substring(text,i,i+6).Equals("&apos;")){
						result+="'";
						i+=5;
					} else if(StringUtil.Substring(text,i,i+6).Equals("&quot;")){
						result+="\"";
						i+=5;
					} else if(StringUtil.Substring(text,i,i+3).ToLower(CultureInfo.InvariantCulture).Equals("&#x"))result+="&"; else if(i+1 < text.Length && text[i+1]=='#'){
						// If no character follows or no closing ';' exists, the '&' is skipped and
						// scanning resumes at the next character. An empty or unparsable digit run
						// emits nothing, but i still jumps to the semicolon, so the whole
						// reference is consumed. Codes above 0xFFFF become a surrogate pair, e.g.
						// "&#128512;" yields two chars.
						if(!(i+2 < text.Length))continue;
						int semicolon=text.IndexOf(';',i+2);
						if(semicolon==-1)continue;
						try {
							string digits=StringUtil.Substring(text,i+2,semicolon);
							if(digits.Length==0)continue;
							int code=int.Parse(digits);
							result+=code>0xFFFF?char.ConvertFromUtf32(code):((char)code).ToString();
						} catch (System.Exception){}
						i=semicolon;
					} else result+="&";
				} else result+=text[i].ToString();
			}
			return result;
		}
		public static string EncodeXmlEntities(string text){
			string result="";
			for(int i=0;i<text.Length;i++){
				char c=text[i];
				// Every non-ASCII character becomes a decimal reference, e.g. 'é' (233) becomes
				// "&#233;". A surrogate pair becomes one reference to its combined code point.
				if(c>127){
					if(char.IsHighSurrogate(c) && i+1 < text.Length && char.IsLowSurrogate(text[i+1])){
						result+="&#"+char.ConvertToUtf32(c,text[i+1]).ToString()+";";
						i++;
					} else result+="&#"+((int)c).ToString()+";";
				} else if(c<0x20){
					bool keep=c=='\t' || c=='\n' || c=='\r';
					if(keep)result+=c.ToString();
				} else {
					switch (text[i]) {
						case '<':
							result+="&lt;";
						break;
						case '>':
							result+="&gt;";
						break;
						case '\'':
							result+="&apos;";
						break;
						case '"':
							result+="&quot;";
						break;
						case '&':
							// An '&' that starts "&#x" stays raw so an existing hexadecimal
							// reference survives, which matches DecodeXmlEntities, since it also
							// leaves those alone. Every other '&' becomes "&amp;".
							if(i+2 < text.Length && text[i+1]=='#' && (text[i+2]=='x' || text[i+2]=='X'))result+="&"; else result+="&amp;";
						break;
						default:
							result+=text[i].ToString();
						break;
					}
				}
			}
			return result;
		}
		public static void CheckXmlEscaping(string text){
			string encoded=EncodeXmlEntities(text);
		}
		public string GetPrimaryText(QbRequestItem node){
			// Returns the slice between the node's content offsets, or "" when the node or the
			// source text is null. GetSecondaryText does the same with the tail offsets.
			if(node==null || source==null)return "";else return Slice(node.ContentStart,node.ContentEnd);
		}
		public string GetSecondaryText(QbRequestItem node){
			if(node==null || source==null)return "";else return Slice(node.TailStart,node.TailEnd);
		}
		public string GetAttributeValue(QbRequestItem node, string name){
			// Returns the value of the first attribute whose name matches exactly, so a missing
			// attribute and an empty value both give "".
			if(node==null || node.Attributes==null)return "";else {
				for(int i=0;i<node.Attributes.Count;i++){
					XmlAttribute attribute=(XmlAttribute)node.Attributes[i];if(attribute.GetName().Equals(name)){
						return attribute.GetValue();
					}
				}
				return "";
			}
		}
		public string FixCharacterEncoding(QbRequestItem node){
			// The text is converted only when fixEncoding is set and some character lies in
			// 127–159. Each char becomes its ISO-8859-1 byte, and those bytes are then read as
			// Windows-1252, so U+0080 turns into '€'. Otherwise the inner text is returned
			// unchanged.
			if(fixEncoding){
				bool needsFix=false;
				for(int length=node.GetInnerText().Length,i=0;i<length;i++){
					char c=node.GetInnerText()[i];if(c>=127 && !(c>159)){
						needsFix=true;
						break;
					}
				}
				if(needsFix){
					return System.Text.Encoding.GetEncoding("Windows-1252").GetString(System.Text.Encoding.GetEncoding("iso-8859-1").GetBytes(node.GetInnerText()));
				}
			}
			return node.GetInnerText();
		}
	}
	internal sealed class IndexRange{
		/// <summary>
		/// A plain pair of start and end positions with public fields.
		/// </summary>
		public int Start,End;
		public IndexRange(int start,int end){
			Start=start;End=end;
		}
	}
}
