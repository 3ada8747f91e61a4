#!/usr/bin/env python3
"""Stand-in for the payment gateway that 002's Tools drives: a small server on 127.0.0.1.

    python3 gateway.py PORT PARTNER KEY [--balance 1000.00] [--confirm-limit 200.00]
                                        [--confirm-delay 8]

It answers GET /gateway.do for the services createandpay, query, cancel and refund, checks the
partner and the MD5 sign, and keeps trades and buyers' wallets in memory. A payment code
(dynamic_id) is 18 digits beginning 25 to 30, one buyer each, whose wallet starts at --balance.
A charge above --confirm-limit waits for the buyer, who confirms after --confirm-delay seconds.
"""
import argparse
import hashlib
import threading
import time
from decimal import Decimal, InvalidOperation
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import unquote, urlsplit
from xml.sax.saxutils import escape, quoteattr

SERVICE = "alipay.acquire."


def sign(params, key):
    """Lower-case hex MD5 of the non-empty parameters but sign and sign_type, sorted by name in
    ordinal order and joined as name=value with "&", followed by the key."""
    text = "&".join(f"{k}={v}" for k, v in sorted(params.items())
                    if k not in ("sign", "sign_type") and v != "")
    return hashlib.md5((text + key).encode("utf-8")).hexdigest()


def parse_query(query):
    params = {}
    for part in query.split("&"):
        if part:
            name, _, value = part.partition("=")
            params[unquote(name)] = unquote(value)
    return params


class Gateway:
    def __init__(self, partner, key, balance, confirm_limit, confirm_delay):
        self.partner, self.key = partner, key
        self.balance, self.limit, self.delay = balance, confirm_limit, confirm_delay
        self.wallets, self.trades, self.refunds = {}, {}, {}
        self.seq = 0
        self.lock = threading.Lock()

    def answer(self, params):
        if params.get("partner") != self.partner:
            return "<alipay><is_success>F</is_success><error>ILLEGAL_PARTNER</error></alipay>"
        if params.get("sign") != sign(params, self.key):
            return "<alipay><is_success>F</is_success><error>ILLEGAL_SIGN</error></alipay>"
        service = params.get("service", "")
        handler = getattr(self, "do_" + service[len(SERVICE):], None) if service.startswith(SERVICE) else None
        if handler is None:
            return "<alipay><is_success>F</is_success><error>ILLEGAL_SERVICE</error></alipay>"
        with self.lock:
            fields = handler(params)
        request = "".join(f"<param name={quoteattr(k)}>{escape(v)}</param>" for k, v in params.items())
        response = "".join(f"<{k}>{escape(v)}</{k}>" for k, v in fields.items())
        return (f"<alipay><is_success>T</is_success><request>{request}</request>"
                f"<response><alipay>{response}</alipay></response>"
                f"<sign>{sign(fields, self.key)}</sign><sign_type>MD5</sign_type></alipay>")

    def settle(self, trade):
        """The buyer confirms a waiting payment once the confirm delay has passed."""
        if trade["status"] == "WAIT_BUYER_PAY" and time.monotonic() >= trade["confirm_at"]:
            if self.wallets[trade["buyer"]] >= trade["fee"]:
                self.wallets[trade["buyer"]] -= trade["fee"]
                trade["paid"] = trade["fee"]
                trade["status"] = "TRADE_SUCCESS"
            else:
                trade["status"] = "TRADE_CLOSED"

    def find(self, params):
        trade = self.trades.get(params.get("out_trade_no", ""))
        if trade and params.get("trade_no") not in (None, "", trade["trade_no"]):
            return None
        if trade:
            self.settle(trade)
        return trade

    @staticmethod
    def trade_fields(trade, **more):
        fields = {"trade_no": trade["trade_no"], "out_trade_no": trade["out_trade_no"],
                  "buyer_user_id": trade["buyer"], "buyer_logon_id": trade["logon"]}
        fields.update(more)
        return fields

    def do_createandpay(self, params):
        code, out_no = params.get("dynamic_id", ""), params.get("out_trade_no", "")
        try:
            fee = Decimal(params.get("total_fee", ""))
        except InvalidOperation:
            fee = Decimal(0)
        if not (len(code) == 18 and code.isdigit() and 25 <= int(code[:2]) <= 30) or fee <= 0 or not out_no:
            return {"result_code": "ORDER_FAIL", "detail_error_code": "INVALID_PARAMETER",
                    "detail_error_des": "dynamic_id, total_fee or out_trade_no is not valid"}
        if out_no in self.trades:
            return {"result_code": "ORDER_FAIL", "out_trade_no": out_no,
                    "detail_error_des": "out_trade_no already used"}
        self.seq += 1
        buyer = "2088" + str(int(hashlib.md5(code.encode()).hexdigest(), 16))[-12:]
        trade = {"out_trade_no": out_no, "trade_no": time.strftime("%Y%m%d") + "1100%08d" % self.seq,
                 "buyer": buyer, "logon": code[:3] + "****" + code[-4:], "fee": fee,
                 "paid": Decimal(0), "refunded": Decimal(0), "status": "TRADE_SUCCESS"}
        self.trades[out_no] = trade
        wallet = self.wallets.setdefault(buyer, self.balance)
        if wallet < fee:
            trade["status"] = "TRADE_CLOSED"
            return self.trade_fields(trade, result_code="ORDER_SUCCESS_PAY_FAIL", trade_status="TRADE_CLOSED")
        if fee > self.limit:
            trade["status"] = "WAIT_BUYER_PAY"
            trade["confirm_at"] = time.monotonic() + self.delay
            return self.trade_fields(trade, result_code="ORDER_SUCCESS_PAY_INPROCESS", trade_status="WAIT_BUYER_PAY")
        self.wallets[buyer] -= fee
        trade["paid"] = fee
        return self.trade_fields(trade, result_code="ORDER_SUCCESS_PAY_SUCCESS", trade_status="TRADE_SUCCESS")

    def do_query(self, params):
        trade = self.find(params)
        if trade is None:
            return {"result_code": "FAIL", "detail_error_code": "TRADE_NOT_EXIST"}
        return self.trade_fields(trade, result_code="SUCCESS", trade_status=trade["status"])

    def do_cancel(self, params):
        trade = self.find(params)
        if trade is None:
            return {"result_code": "FAIL", "detail_error_code": "TRADE_NOT_EXIST", "retry_flag": "N"}
        self.wallets[trade["buyer"]] += trade["paid"] - trade["refunded"]
        trade["refunded"] = trade["paid"]
        trade["status"] = "TRADE_CLOSED"
        return self.trade_fields(trade, result_code="SUCCESS", retry_flag="N")

    def do_refund(self, params):
        trade = self.find(params)
        if trade is None:
            return {"result_code": "FAIL", "detail_error_code": "TRADE_NOT_EXIST"}
        request_no = (trade["out_trade_no"], params.get("out_request_no", ""))
        if request_no[1] and request_no in self.refunds:
            return self.refunds[request_no]
        if trade["status"] != "TRADE_SUCCESS":
            return {"result_code": "FAIL", "detail_error_code": "TRADE_STATUS_ERROR"}
        try:
            amount = Decimal(params.get("refund_amount", ""))
        except InvalidOperation:
            amount = Decimal(0)
        if amount <= 0:
            return {"result_code": "FAIL", "detail_error_code": "INVALID_PARAMETER"}
        if amount > trade["paid"] - trade["refunded"]:
            return {"result_code": "FAIL", "detail_error_code": "REFUND_AMT_NOT_EQUAL_TOTAL"}
        trade["refunded"] += amount
        self.wallets[trade["buyer"]] += amount
        fields = self.trade_fields(trade, result_code="SUCCESS", fund_change="Y")
        if request_no[1]:
            self.refunds[request_no] = fields
        return fields


def main():
    ap = argparse.ArgumentParser(description="Stand-in of the payment gateway on 127.0.0.1")
    ap.add_argument("port", type=int)
    ap.add_argument("partner")
    ap.add_argument("key")
    ap.add_argument("--balance", type=Decimal, default=Decimal("1000.00"))
    ap.add_argument("--confirm-limit", type=Decimal, default=Decimal("200.00"))
    ap.add_argument("--confirm-delay", type=float, default=8.0)
    a = ap.parse_args()
    gateway = Gateway(a.partner, a.key, a.balance, a.confirm_limit, a.confirm_delay)

    class Handler(BaseHTTPRequestHandler):
        def do_GET(self):
            url = urlsplit(self.path)
            if url.path != "/gateway.do":
                self.send_error(404)
                return
            body = ('<?xml version="1.0" encoding="utf-8"?>' + gateway.answer(parse_query(url.query))).encode("utf-8")
            self.send_response(200)
            self.send_header("Content-Type", "text/xml; charset=utf-8")
            self.send_header("Content-Length", str(len(body)))
            self.end_headers()
            self.wfile.write(body)

    ThreadingHTTPServer(("127.0.0.1", a.port), Handler).serve_forever()


if __name__ == "__main__":
    main()
