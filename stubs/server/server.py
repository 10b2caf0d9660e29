#!/usr/bin/env python3
"""Stand-in for the backend web server of the IC card management program.

The real server cannot be had here, so this one was written from the program's own calls
(HttpComm.HttpPost and its callers in IC卡管理终端/src). Usage: python3 server.py PORT
It serves http://127.0.0.1:PORT/charts/api/... ; the program sends its parameters as a query
string (and again as the body, which is read and ignored). Every answer is a JSON object
{"result_code": 0 success / 1 refusal, "msg": ..., "data": ...}.

data.json holds the seed: the area with its stepped prices, the operator (MD5 of the password
only), the terminals, the usage records the terminals reported and the alarm records. Persons,
cards and card records (开卡 / 充值) start empty and live in memory only.
"""
import json
import os
import sys
import threading
from datetime import datetime
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from urllib.parse import parse_qs, urlsplit

PAGE = 20
ACTIVE = (0, 2)  # card status: 0 normal, 1 blocked or cancelled, 2 in use on a terminal
LOCK = threading.Lock()

with open(os.path.join(os.path.dirname(os.path.abspath(__file__)), "data.json"), encoding="utf-8") as f:
    DB = json.load(f)
DB.update(persons=[], cards=[], records=[])
SEQ = {"person": 0, "card": 0, "record": 0}


class Refuse(Exception):
    pass


def now():
    return datetime.now().strftime("%Y-%m-%d %H:%M:%S")


def next_id(kind):
    SEQ[kind] += 1
    return SEQ[kind]


def arg(q, name, required=True):
    v = q.get(name, [""])[0].strip()
    if required and v == "":
        raise Refuse("缺少参数 " + name)
    return v


def number(q, name, required=True):
    v = arg(q, name, required)
    if v == "":
        return None
    try:
        return fix(float(v))
    except ValueError:
        raise Refuse("参数 %s 不是数字" % name)


def fix(x):
    """Amounts with two decimals; whole values as integers."""
    x = round(x, 2)
    return int(x) if x == int(x) else x


def page_of(q, rows):
    try:
        p = max(1, int(arg(q, "page", False) or 1))
    except ValueError:
        raise Refuse("参数 page 不是数字")
    return rows[(p - 1) * PAGE:p * PAGE]


def area_by(key, value):
    return next((a for a in DB["areas"] if str(a[key]) == str(value)), None)


def terminal(dev_bh):
    return next((t for t in DB["terminals"] if str(t["devBh"]) == str(dev_bh)), None)


def person_by(key, value):
    return next((p for p in DB["persons"] if str(p[key]) == str(value)), None)


def card_by_uid(uid):
    """The card with that UID: the active one if any, else the latest registered."""
    found = [c for c in DB["cards"] if c["icBh"].upper() == uid.upper()]
    active = [c for c in found if c["icStatus"] in ACTIVE]
    if not (active or found):
        raise Refuse("卡片不存在")
    return (active or found)[-1]


def check_free(uid, mbh, this=None):
    for c in DB["cards"]:
        if c is this or c["icStatus"] not in ACTIVE:
            continue
        if c["icBh"].upper() == uid.upper():
            raise Refuse("该卡片已开卡，不能重复开卡")
        if c["devMBh"] == mbh:
            raise Refuse("卡片编号 %s 已被使用" % mbh)


def add_record(card, kind, moneys):
    DB["records"].append({"id": next_id("record"), "icBh": card["icBh"], "cardId": card["id"],
                          "type": kind, "createDate": now(), "moneys": fix(moneys)})


# ---- views: the fields the program reads ----

def person_view(p):
    return {k: p[k] for k in ("id", "icuName", "icuCordId", "icuTel", "icuAdress", "icuNum",
                              "createDate", "icuStatus")}


def card_view(c):
    p = person_by("id", c["personId"])
    v = {k: c[k] for k in ("devMBh", "icType", "devBh", "icBalance", "icSpw", "icSpeq", "icDates",
                           "icMoney", "icStatus", "icMu", "icBh")}
    v["icPerson"] = {"id": p["id"], "icuName": p["icuName"]}
    return v


def usage_views(mbh):
    """Usage records of a card number, oldest first, with the amounts used and running totals."""
    rows = sorted((u for u in DB["usage"] if u["devMBh"] == mbh), key=lambda u: u["icOpenTime"])
    out, tot = [], {"z_ydl": 0, "z_ysl": 0, "z_ytimel": 0, "z_yql": 0}
    for u in rows:
        v = {k: u[k] for k in ("devBh", "icOpenTime", "icOpenType", "icCloseTime", "icCloseType",
                               "icInfoType", "ytimel", "yql", "qdsbl", "dqsbl", "qddbl", "dqdbl")}
        t = terminal(u["devBh"])
        v["devRegion"] = t["devRegion"] if t else ""
        v["ysl"] = fix(u["dqsbl"] - u["qdsbl"])
        v["ydl"] = fix(u["dqdbl"] - u["qddbl"])
        for k in tot:
            tot[k] = fix(tot[k] + v[k[2:]])
            v[k] = tot[k]
        out.append(v)
    return out


def terminal_view(t):
    v = {k: t[k] for k in ("devBh", "wellBh", "devAdr", "createDate", "devLatitude",
                           "devLongitude", "devRegion")}
    used = [u for u in DB["usage"] if str(u["devBh"]) == str(t["devBh"])]
    v["jjzs"] = fix(sum(u["dqsbl"] - u["qdsbl"] for u in used))
    v["jjzd"] = fix(sum(u["dqdbl"] - u["qddbl"] for u in used))
    v["jjzt"] = fix(sum(u["ytimel"] for u in used))
    v["jjzm"] = fix(sum(u["yql"] for u in used))
    return v


# ---- endpoints ----

def login(q):
    name, pw = arg(q, "userName"), arg(q, "passWord").lower()
    for op in DB["operators"]:
        if op["userName"] == name and op["passWordMd5"] == pw:
            a = area_by("id", op["areaId"])
            s = a["steppedWater"]
            join = lambda *lists: ",".join(str(x) for l in lists for x in l)
            return {"data": {"id": op["id"], "userName": op["userName"],
                             "skin": sum(1 for t in DB["terminals"] if t["devRegion"] == a["id"]),
                             "area": {"id": a["id"], "name": a["name"], "bianma": a["bianma"]}},
                    "steppedWater": {"type": s["type"], "wLimit": s["wLimit"], "eLimit": s["eLimit"],
                                     "water": join(s["waterLadders"], s["waterPrices"]),
                                     "electric": join(s["electricLadders"], s["electricPrices"])}}
    raise Refuse("用户名或密码错误")


def person_list(q):
    area = arg(q, "areaId")
    filters = {k: arg(q, k, False) for k in ("icuName", "icuCordId", "icuTel")}
    return {"data": [person_view(p) for p in DB["persons"] if str(p["areaId"]) == area
                     and all(v in p[k] for k, v in filters.items())]}


def person_add(q):
    area = area_by("id", arg(q, "areaId"))
    if area is None:
        raise Refuse("区域不存在")
    cord = arg(q, "icuCordId")
    if person_by("icuCordId", cord):
        raise Refuse("身份证号 %s 已存在" % cord)
    p = {"id": next_id("person"), "icuName": arg(q, "icuName"), "icuCordId": cord,
         "icuTel": arg(q, "icuTel", False), "icuAdress": arg(q, "icuAdress", False),
         "icuNum": arg(q, "icuNum", False), "createDate": now(), "icuStatus": 0,
         "areaId": area["id"]}
    DB["persons"].append(p)
    return {"data": person_view(p)}


def person_update(q):
    p = person_by("id", arg(q, "id"))
    if p is None:
        raise Refuse("用水户不存在")
    cord = arg(q, "icuCordId")
    other = person_by("icuCordId", cord)
    if other is not None and other is not p:
        raise Refuse("身份证号 %s 已存在" % cord)
    p.update(icuName=arg(q, "icuName"), icuCordId=cord, icuTel=arg(q, "icuTel", False),
             icuAdress=arg(q, "icuAdress", False), icuNum=arg(q, "icuNum", False))
    return {"data": person_view(p)}


def person_del(q):
    p = person_by("id", arg(q, "id"))
    if p is None:
        raise Refuse("用水户不存在")
    status = arg(q, "icStatus")
    if status not in ("0", "1"):
        raise Refuse("状态只能是 0 或 1")
    p["icuStatus"] = int(status)
    return {"data": person_view(p)}


def device_list(q):
    area = area_by("bianma", arg(q, "dicId"))
    if area is None:
        raise Refuse("区域不存在")
    return {"data": [terminal_view(t) for t in DB["terminals"] if t["devRegion"] == area["id"]]}


def card_add(q):
    uid, mbh = arg(q, "icBh"), arg(q, "devMBh")
    holder = person_by("icuCordId", arg(q, "icuCordId", False))
    if holder is None:
        raise Refuse("持卡用户不存在")
    kind = arg(q, "icType")
    if kind not in ("1", "2"):
        raise Refuse("卡片类型只能是 1 或 2")
    dev, mu = number(q, "devBh"), number(q, "icMu")
    check_free(uid, mbh)
    c = {"id": next_id("card"), "icBh": uid, "devMBh": mbh, "icType": int(kind), "devBh": dev,
         "icMu": mu, "icBalance": 0, "icSpw": 0, "icSpeq": 0, "icDates": 0, "icMoney": 0,
         "icStatus": 0, "personId": holder["id"], "areaId": holder["areaId"], "createDate": now()}
    DB["cards"].append(c)
    add_record(c, 12, 0)
    return {"data": card_view(c)}


def card_list(q):
    area, mbh, pid = arg(q, "areaId"), arg(q, "icMBh", False), arg(q, "icPersonId", False)
    return {"data": [card_view(c) for c in DB["cards"] if str(c["areaId"]) == area
                     and (not mbh or c["devMBh"] == mbh) and (not pid or str(c["personId"]) == pid)]}


def card_update(q):
    c = card_by_uid(arg(q, "icBh"))
    balance = number(q, "icBalance")
    add_record(c, 10, balance - c["icBalance"])
    c["icMoney"] = fix(c["icMoney"] + balance - c["icBalance"])
    c["icBalance"] = balance
    return {"data": card_view(c)}


def card_update_info(q):
    c = card_by_uid(arg(q, "icBh"))
    c["icBalance"] = number(q, "icBalance")
    for k in ("icSpw", "icSpeq", "icDates"):
        v = number(q, k, False)
        if v is not None:
            c[k] = v
    return {"data": card_view(c)}


def card_edit_status(q):
    c = card_by_uid(arg(q, "icBh"))
    status = arg(q, "icStatus")
    if status not in ("0", "1", "2"):
        raise Refuse("状态只能是 0、1 或 2")
    if int(status) in ACTIVE and c["icStatus"] not in ACTIVE:
        check_free(c["icBh"], c["devMBh"], c)
    c["icStatus"] = int(status)
    return {"data": card_view(c)}


def record_list(q):
    c = card_by_uid(arg(q, "icCardId"))
    kind = arg(q, "type", False)
    rows = [r for r in reversed(DB["records"]) if r["cardId"] == c["id"]
            and (not kind or str(r["type"]) == kind)]
    return {"data": [{k: r[k] for k in ("type", "createDate", "moneys")} for r in page_of(q, rows)],
            "devMBh": c["devMBh"]}


def water_record_list(q):
    c = card_by_uid(arg(q, "icBh"))
    return {"data": page_of(q, usage_views(c["devMBh"])[::-1]), "devMBh": c["devMBh"]}


def abnormal_list(q):
    region, rows = arg(q, "devRegion"), []
    for a in sorted(DB["alarms"], key=lambda a: a["createDate"], reverse=True):
        t = terminal(a["devBh"])
        if t and str(t["devRegion"]) == region:
            rows.append({"devRegion": t["devRegion"], "devBh": t["devBh"], "wellBh": t["wellBh"],
                         "icMBH": a["icMBH"], "createDate": a["createDate"], "icBh": a["icBh"]})
    return {"data": page_of(q, rows)}


ROUTES = {"/charts/api/" + k: v for k, v in {
    "user/login": login, "icPerson/list": person_list, "icPerson/add": person_add,
    "icPerson/update": person_update, "icPerson/del": person_del, "device/list": device_list,
    "icCard/add": card_add, "icCard/list": card_list, "icCard/update": card_update,
    "icCard/updateInfo": card_update_info, "icCard/editStatus": card_edit_status,
    "icCardRecord/list": record_list, "icCardWaterRecord/list": water_record_list,
    "abnormal/list": abnormal_list}.items()}


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"  # answers the client's "Expect: 100-continue" at once

    def do_POST(self):
        length = int(self.headers.get("Content-Length") or 0)
        if length:
            self.rfile.read(length)
        url = urlsplit(self.path)
        fn = ROUTES.get(url.path.rstrip("/"))
        status, reply = 200, {"result_code": 0, "msg": "操作成功", "data": None}
        if fn is None:
            status, reply = 404, {"result_code": 1, "msg": "接口不存在", "data": None}
        else:
            q = parse_qs(url.query, keep_blank_values=True)
            with LOCK:
                try:
                    reply.update(fn(q))
                except Refuse as e:
                    reply.update(result_code=1, msg=str(e))
        body = json.dumps(reply, ensure_ascii=False).encode("utf-8")
        self.send_response(status)
        self.send_header("Content-Type", "application/json; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)


if __name__ == "__main__":
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8081
    server = ThreadingHTTPServer(("127.0.0.1", port), Handler)
    print("stand-in server on http://127.0.0.1:%d/charts/api/" % port, flush=True)
    try:
        server.serve_forever()
    except KeyboardInterrupt:
        pass
