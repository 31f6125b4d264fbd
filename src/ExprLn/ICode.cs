/*
 * Parses a token list by recursive descent into a postfix list of Op objects. Each level emits its
 * operands' code first and then its operator, so running the list in order on a stack yields the
 * value. Precedence climbs from comma, OR, AND and NOT to a single comparison, then signed
 * addition, multiplication and finally numbers, names and parentheses. A name is looked up first
 * as a function through Op.Create and then in the variable table filled by varEntry, which all
 * instances share. Every syntax error is thrown, and the constructor turns it into errmsg with
 * validf false.
 */
using System;
using System.Collections.Generic;

namespace ExprLn
{
    /// <summary>
    /// 中間表現を作るクラス
    /// </summary>
    class ICode
    {
        /// <summary>
        /// 外部から登録された変数リスト
        /// </summary>
        static private Dictionary<string, int> varTable;
        /// <summary>
        /// 外部からの変数を登録する
        /// </summary>
        /// <param name="name">使われる文字列</param>
        /// <param name="id">数式解釈の変数値配列vars[ ]の添字</param>
        public static void varEntry(string name, int id)
        {
            // Upper-casing matches the ToUpper done in func and var, so lookups ignore case; a
            // second registration of a name keeps the first id.
            name = name.ToUpper();
            if (!varTable.ContainsKey(name))
            {
                varTable.Add(name, id);
            }
        }

        /// <summary>
        /// クラスの初期化
        /// </summary>
        static ICode()
        {
            varTable = new Dictionary<string, int>();
            // Both tables are ready before any parsing, because a static constructor runs before
            // first use of the class.
            Op.InitTable();
        }

        /// <summary>
        /// コンパイルで得た中間表現
        /// </summary>
        public List<Op> obj;
        /// <summary>
        /// エラーメッセージ
        /// </summary>
        public string errmsg = "";
        /// <summary>
        /// 有効フラグ
        /// </summary>
        public bool validf;

        /// <summary>
        /// 式表現を字句解析したもの
        /// </summary>
        private List<TokenCode> source;
        /// <summary>
        /// source内の位置情報
        /// </summary>
        private int index;

        /// <summary>
        /// 式を中間表現に翻訳する
        /// </summary>
        /// <param name="s">式表現を字句解析したもの</param>
        /// <remarks>式が正当でなければ validf = false, errmsgに理由を記述し、
        /// 成功すれば、validf = true、obj にコンパイルされた中間表現が入る
        /// </remarks>
        public ICode(List<TokenCode> s)
        {
            source = s;
            index = 0;
            obj = new List<Op>();
            try
            {
                expr();
                // The whole token list must be consumed: for "1 2", expr stops at the second INT,
                // which is not END, so the formula is rejected.
                if (source[index].code != TokenCode.TOKEN.END)
                {
                    throw new Exception("余分な記述がある");
                }
                // OprEnd is always the last operation in a valid list.
                obj.Add(new OprEnd());
                validf = true;
            }
            catch (Exception e)
            {
                errmsg = e.Message;
                validf = false;
            }
        }

        const int paraCount0 = 0;
        const int paraCount1 = 1;
        const int paraCount2 = 2;
        const int paraCount3 = 3;

        #region 構文解析
        /// <summary>
        /// The comma has the lowest precedence: each earlier value is dropped, so "a, b" yields b,
        /// while a's side effects (such as WR) still happen.
        /// </summary>
        private void expr()
        {
            orExpr();
            while (source[index].code == TokenCode.TOKEN.COMMA)
            {
                index++;
                // The drop comes right after the left operand's code, so at most one comma value
                // sits on the stack at a time.
                obj.Add(new OprDrop());
                orExpr();
            }
        }
        private void orExpr()
        {
            // The loop makes the operator left-associative: "a OR b OR c" compiles to a b OR c OR.
            andExpr();
            while (source[index].code == TokenCode.TOKEN.OR)
            {
                index++;
                andExpr();
                obj.Add(new OprOr());
            }
        }
        private void andExpr()
        {
            notExpr();
            while (source[index].code == TokenCode.TOKEN.AND)
            {
                index++;
                notExpr();
                obj.Add(new OprAnd());
            }
        }
        private void notExpr()
        {
            // NOT covers a single comparison and cannot repeat: in "NOT NOT x" the second NOT
            // reaches term, which throws a syntax error.
            if (source[index].code == TokenCode.TOKEN.NOT)
            {
                index++;
                compExpr();
                obj.Add(new OprNot());
            }
            else
                compExpr();
        }
        private void compExpr()
        {
            addExpr();
            // At most one comparison per level: in "a < b < c" the second < is left over and
            // rejected as extra text at the top.
            switch (source[index].code)
            {
                case TokenCode.TOKEN.LT:
                    index++;
                    addExpr();
                    obj.Add(new OprLT());
                    break;
                case TokenCode.TOKEN.LE:
                    index++;
                    addExpr();
                    obj.Add(new OprLE());
                    break;
                case TokenCode.TOKEN.GT:
                    index++;
                    addExpr();
                    obj.Add(new OprGT());
                    break;
                case TokenCode.TOKEN.GE:
                    index++;
                    addExpr();
                    obj.Add(new OprGE());
                    break;
                case TokenCode.TOKEN.EQ:
                    index++;
                    addExpr();
                    obj.Add(new OprEQ());
                    break;
                case TokenCode.TOKEN.NE:
                    index++;
                    addExpr();
                    obj.Add(new OprNE());
                    break;
            }
        }
        private void addExpr()
        {
            TokenCode.TOKEN op;
            bool minusflag = false;
            // A leading sign binds to the whole first product: "-2*3" becomes neg(2*3), and "-2+3"
            // is (−2)+3. A sign after * or / is not accepted, so "2*-3" must be written "2*(-3)".
            switch (source[index].code)
            {
                case TokenCode.TOKEN.PLUS:
                    index++;
                    break;
                case TokenCode.TOKEN.MINUS:
                    minusflag = true;
                    index++;
                    break;
            }
            factor();
            if (minusflag)
                obj.Add(new OprNeg());
            while ((op = source[index].code) == TokenCode.TOKEN.PLUS
                || op == TokenCode.TOKEN.MINUS)
            {
                index++;
                factor();
                switch (op)
                {
                    case TokenCode.TOKEN.PLUS:
                        obj.Add(new OprAdd());
                        break;
                    case TokenCode.TOKEN.MINUS:
                        obj.Add(new OprSub());
                        break;
                    default:
                        throw new Exception("不正な中間コード");
                }
            }
        }
        private void factor()
        {
            TokenCode.TOKEN op;
            term();
            // Left-associative as well: "8/2/2" compiles to 8 2 / 2 / and yields 2.
            while ((op = source[index].code) == TokenCode.TOKEN.MUL
            || op == TokenCode.TOKEN.DIV
            || op == TokenCode.TOKEN.MOD)
            {
                index++;
                term();
                switch (op)
                {
                    case TokenCode.TOKEN.MUL:
                        obj.Add(new OprMul());
                        break;
                    case TokenCode.TOKEN.DIV:
                        obj.Add(new OprDiv());
                        break;
                    case TokenCode.TOKEN.MOD:
                        obj.Add(new OprMod());
                        break;
                    default:
                        throw new Exception("不正な中間コード");
                }
            }
        }
        private void term()
        {
            TokenCode tc = source[index];
            switch (tc.code)
            {
                case TokenCode.TOKEN.INT:
                    obj.Add(new OprIntVal(tc.intval));
                    index++;
                    break;
                case TokenCode.TOKEN.FLOAT:
                    obj.Add(new OprFltVal(tc.fltval));
                    index++;
                    break;
                // Functions are tried before variables, so a function name hides a registered
                // variable of the same name.
                case TokenCode.TOKEN.LABEL:
                    if (func() || var())
                        break;
                    throw new Exception("未登録の名称です");
                case TokenCode.TOKEN.KAKKO:
                    index++;
                    // A parenthesised group restarts at the comma level, so "(a, b)" yields b.
                    expr();
                    if (source[index].code != TokenCode.TOKEN.KOKKA)
                        throw new Exception(")がない");
                    index++;
                    break;
                default:
                    throw new Exception("文法エラー");
            }
        }
        private bool func()
        {
            string funcName = source[index].labelval.ToUpper();
            Op opr;
            // A null result means the name is not a function, so the caller falls back to
            // variables.
            opr = Op.Create(funcName);
            if (opr != null)
            {
                index++;
                // A function without parameters accepts both NAME and NAME().
                if (opr.paramcount == paraCount0)
                {
                    if (source[index].code == TokenCode.TOKEN.KAKKO)
                    {
                        index++;
                        if (source[index].code != TokenCode.TOKEN.KOKKA)
                            throw new Exception("「)」がない");
                        index++;
                    }
                }
                else if (opr.paramcount < paraCount0)
                {
                    // パラメータ数は任意
                    if (source[index].code != TokenCode.TOKEN.KAKKO)
                        throw new Exception("「(」がない");
                    index++;
                    int i = 0;
                    if (source[index].code != TokenCode.TOKEN.KOKKA)
                    {
                        while (true)
                        {
                            orExpr();
                            i++;
                            if (source[index].code != TokenCode.TOKEN.COMMA)
                                break;
                            index++;
                        }
                    }
                    if (source[index].code != TokenCode.TOKEN.KOKKA)
                        throw new Exception("「)」がない");
                    index++;
                    // The actual count is written back: "F(a,b,c)" stores 3 and "F()" stores 0.
                    opr.paramcount = i;
                }
                else
                {
                    // A fixed count must match exactly. With paramcount 2, "F(1)" finds ")" where
                    // a comma is expected, and "F(1,2,3)" finds a comma where ")" is expected.
                    if (source[index].code != TokenCode.TOKEN.KAKKO)
                        throw new Exception("「(」がない");
                    index++;
                    for (int i = 0; i < opr.paramcount; i++)
                    {
                        if (i > 0)
                        {
                            if (source[index].code != TokenCode.TOKEN.COMMA)
                                throw new Exception("「,」がない");
                            index++;
                        }
                        orExpr();
                    }
                    if (source[index].code != TokenCode.TOKEN.KOKKA)
                        throw new Exception("「)」がない");
                    index++;
                }
                // The function is added after its arguments' code, in postfix order like the
                // operators.
                obj.Add(opr);
                return true;
            }
            return false;
        }
        private bool var()
        {
            string varName = source[index].labelval.ToUpper();
            if (varTable.ContainsKey(varName))
            {
                int num = varTable[varName];
                index++;
                // The operation records the index registered for the name, not the name itself.
                obj.Add(new OprVar(num));
                return true;
            }
            return false;
        }
        #endregion
    }
}
