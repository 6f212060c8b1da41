#!/usr/bin/env python3
# Stand-in for the DTA back office's SOAP web services (document/literal, SOAP 1.1) that the
# GACDTA proxies call: SalesService (CreateOrder, GetOrder), ContactService (contacts, their
# addresses and images), InventoryService (GetCatalogs, GetAttributeType(s)) and
# ConfigurationService (GetSalesChannels, GetPointOfSales), each at /<Service>.asmx on 127.0.0.1.
# Sales channels, points of sale, catalogues and attribute types come from dta.xml beside it;
# contacts, addresses, images and orders are kept in memory from what the calls send. An order is
# refused (SOAP fault) when its products are not in a catalogue, its contact is unknown or its
# total is not the sum of its items. Usage: dta.py [port] (default 8094).
import sys
import uuid
import xml.etree.ElementTree as ET
from decimal import Decimal
from http.server import BaseHTTPRequestHandler, ThreadingHTTPServer
from io import BytesIO
from pathlib import Path
from threading import Lock

SOAP = "http://schemas.xmlsoap.org/soap/envelope/"
XSI = "http://www.w3.org/2001/XMLSchema-instance"
BASE = "http://www.torvozo.com/dtaservice/v9_1/"
NS = {"SalesService": BASE + "sales", "ContactService": BASE + "contact",
      "InventoryService": BASE + "inventory", "ConfigurationService": BASE + "configuration"}
PREFIX = {"soap": SOAP, "xsi": XSI, "sal": NS["SalesService"], "con": NS["ContactService"],
          "inv": NS["InventoryService"], "cfg": NS["ConfigurationService"]}
for p, u in PREFIX.items():
    ET.register_namespace(p, u)
URI_PREFIX = {u: p for p, u in PREFIX.items()}
XSI_TYPE = "{%s}type" % XSI


class Fault(Exception):
    pass


def local(tag):
    return tag.rsplit("}", 1)[-1]


def parse(data):
    """The document, with every xsi:type value turned into {namespace}Name."""
    prefixes, root = {}, None
    for event, item in ET.iterparse(BytesIO(data), events=("start-ns", "start")):
        if event == "start-ns":
            prefixes.setdefault(item[0], item[1])
        elif root is None:
            root = item
    for e in root.iter():
        t = e.get(XSI_TYPE)
        if t and not t.startswith("{"):
            pfx, _, name = t.rpartition(":")
            ns = prefixes.get(pfx) if pfx else e.tag[1:].split("}")[0]
            e.set(XSI_TYPE, "{%s}%s" % (ns, name))
    return root


def qualify_types(e):
    """xsi:type values written back as prefix:Name for the registered prefixes."""
    for x in e.iter():
        t = x.get(XSI_TYPE)
        if t and t.startswith("{"):
            ns, name = t[1:].split("}")
            x.set(XSI_TYPE, "%s:%s" % (URI_PREFIX[ns], name))


def child(e, name):
    if e is None:
        return None
    for c in e:
        if local(c.tag) == name:
            return c
    return None


def text(e, name):
    c = child(e, name)
    return (c.text or "").strip() if c is not None else ""


def children(e, name):
    c = child(e, name)
    return list(c) if c is not None else []


def copy_as(e, ns, name):
    c = ET.fromstring(ET.tostring(e))
    c.tag = "{%s}%s" % (ns, name)
    return c


def set_id(e, ns, value):
    old = child(e, "Id")
    if old is not None:
        e.remove(old)
    idel = ET.Element("{%s}Id" % ns)
    idel.text = value
    e.insert(0, idel)


DATA = parse((Path(__file__).parent / "dta.xml").read_bytes())
LOCK = Lock()
CONTACTS, ADDRESSES, IMAGES, ORDERS = {}, {}, {}, {}
PRODUCTS = {text(p, "Id") for c in children(DATA, "Catalogs") for p in children(c, "Products")}
PRICE_CATEGORIES = {text(p, "Id") for c in children(DATA, "Catalogs") for p in children(c, "PriceCategories")}


# --- ContactService

def create_contact_address(ns, req, res):
    addr = copy_as(child(req, "Address"), ns, "Address")
    new_id = str(uuid.uuid4())
    set_id(addr, ns, new_id)
    ADDRESSES[new_id] = addr
    ET.SubElement(res, "{%s}AddressId" % ns).text = new_id


def get_contact_address(ns, req, res):
    addr = ADDRESSES.get(text(req, "AddressId"))
    if addr is not None:
        res.append(copy_as(addr, ns, "Address"))


def update_contact_address(ns, req, res):
    """An address without an id is the contact's new address: it gets one."""
    addr = copy_as(child(req, "Address"), ns, "Address")
    addr_id = text(addr, "Id")
    if not addr_id:
        addr_id = str(uuid.uuid4())
        set_id(addr, ns, addr_id)
    elif addr_id not in ADDRESSES:
        raise Fault("Unknown address " + addr_id)
    ADDRESSES[addr_id] = addr
    ET.SubElement(res, "{%s}AddressId" % ns).text = addr_id


def check_addresses(contact):
    for a in children(contact, "AddressIds"):
        if (a.text or "").strip() and a.text.strip() not in ADDRESSES:
            raise Fault("Unknown address " + a.text.strip())


def create_contact(ns, req, res):
    contact = copy_as(child(req, "Contact"), ns, "Contact")
    check_addresses(contact)
    new_id = str(uuid.uuid4())
    set_id(contact, ns, new_id)
    CONTACTS[new_id] = contact
    ET.SubElement(res, "{%s}ContactId" % ns).text = new_id


def get_contact(ns, req, res):
    contact = CONTACTS.get(text(req, "ContactId"))
    if contact is None:
        raise Fault("Unknown contact " + text(req, "ContactId"))
    res.append(copy_as(contact, ns, "Contact"))


def update_contact(ns, req, res):
    contact = copy_as(child(req, "Contact"), ns, "Contact")
    contact_id = text(contact, "Id")
    if contact_id not in CONTACTS:
        raise Fault("Unknown contact " + contact_id)
    check_addresses(contact)
    CONTACTS[contact_id] = contact
    ET.SubElement(res, "{%s}ContactId" % ns).text = contact_id


def b2c_contact(req):
    contact = CONTACTS.get(text(req, "B2CContactId"))
    if contact is None or not contact.get(XSI_TYPE, "").endswith("}B2CContact"):
        raise Fault("Unknown B2C contact " + text(req, "B2CContactId"))
    return text(req, "B2CContactId")


def save_contact_image(ns, req, res):
    IMAGES[b2c_contact(req)] = int(text(child(req, "Image"), "Length") or 0)


def delete_contact_image(ns, req, res):
    IMAGES.pop(b2c_contact(req), None)


# --- SalesService

def amount(item):
    return Decimal(text(child(item, "UnitPrice"), "Amount") or "0")


def quantity(item):
    return int(text(item, "Quantity") or "0")


def check_item(item):
    if text(item, "ProductId") not in PRODUCTS:
        raise Fault("Unknown product " + text(item, "ProductId"))
    if text(item, "PriceCategoryId") and text(item, "PriceCategoryId") not in PRICE_CATEGORIES:
        raise Fault("Unknown price category " + text(item, "PriceCategoryId"))
    if text(item, "ContactId") and text(item, "ContactId") not in CONTACTS:
        raise Fault("Unknown contact " + text(item, "ContactId"))


def create_order(ns, req, res):
    order = child(req, "Order")
    items = children(order, "OrderItems")
    if not items:
        raise Fault("Order without items")
    if text(order, "ContactId") and text(order, "ContactId") not in CONTACTS:
        raise Fault("Unknown contact " + text(order, "ContactId"))
    total = Decimal(0)
    for item in items:
        check_item(item)
        total += amount(item) * quantity(item)
        for sub in children(item, "OrderItems"):
            check_item(sub)
            total += amount(sub) * quantity(sub) * quantity(item)
        for sub in children(item, "PackageOrderSubItems"):
            check_item(sub)
    sent = Decimal(text(child(order, "TotalPrice"), "Amount") or "0")
    if abs(sent - total) > Decimal("0.005"):
        raise Fault("Total price %s is not the sum of the items %s" % (sent, total))
    order_id = str(uuid.uuid4())
    ORDERS[order_id] = copy_as(order, ns, "Order")
    ET.SubElement(res, "{%s}OrderId" % ns).text = order_id
    ET.SubElement(res, "{%s}ConfirmationNumber" % ns).text = "CNF%06d" % len(ORDERS)


def get_order(ns, req, res):
    order = ORDERS.get(text(req, "OrderId"))
    if order is None:
        raise Fault("Unknown order " + text(req, "OrderId"))
    res.append(copy_as(order, ns, "Order"))


# --- InventoryService

def without_channel(catalog, ns):
    c = copy_as(catalog, ns, "Catalog")
    c.attrib.pop("SalesChannelId", None)
    return c


def get_catalogs(ns, req, res):
    channel = text(req, "SalesChannelId")
    cats = ET.SubElement(res, "{%s}Catalogs" % ns)
    for c in children(DATA, "Catalogs"):
        if channel and c.get("SalesChannelId") == channel:
            cats.append(without_channel(c, ns))


def attribute_types():
    return children(DATA, "AttributeTypes")


def get_attribute_type(ns, req, res):
    for t in attribute_types():
        if text(t, "Id") == text(req, "AttributeTypeId"):
            a = copy_as(t, ns, "AttributeType")
            a.attrib.pop("CatalogId", None)
            res.append(a)
            return
    raise Fault("Unknown attribute type " + text(req, "AttributeTypeId"))


def get_attribute_types(ns, req, res):
    types = ET.SubElement(res, "{%s}AttributeTypes" % ns)
    for t in attribute_types():
        if t.get("CatalogId") == text(req, "CatalogId"):
            a = copy_as(t, ns, "AttributeType")
            a.attrib.pop("CatalogId", None)
            types.append(a)


# --- ConfigurationService

def get_sales_channels(ns, req, res):
    name, active = text(req, "Name"), text(req, "Active")
    for s in children(DATA, "SalesChannels"):
        if (not name or text(s, "Name") == name) and (not active or text(s, "Active") == active):
            res.append(copy_as(s, ns, "SalesChannel"))


def get_point_of_sales(ns, req, res):
    name = text(req, "Name")
    channels = {(c.text or "").strip() for c in children(req, "SalesChannelIds")}
    for p in children(DATA, "PointOfSales"):
        if (not name or text(p, "Name") == name) and (not channels or text(p, "SalesChannelId") in channels):
            res.append(copy_as(p, ns, "PointOfSale"))


METHODS = {
    "ContactService": {"CreateContactAddress": create_contact_address, "GetContactAddress": get_contact_address,
                       "UpdateContactAddress": update_contact_address, "CreateContact": create_contact,
                       "GetContact": get_contact, "UpdateContact": update_contact,
                       "SaveContactImage": save_contact_image, "DeleteContactImage": delete_contact_image},
    "SalesService": {"CreateOrder": create_order, "GetOrder": get_order},
    "InventoryService": {"GetCatalogs": get_catalogs, "GetAttributeType": get_attribute_type,
                         "GetAttributeTypes": get_attribute_types},
    "ConfigurationService": {"GetSalesChannels": get_sales_channels, "GetPointOfSales": get_point_of_sales},
}
# Calls answered with an array (criteria in, items out) rather than a request/response pair.
ARRAY_RESULTS = {"GetSalesChannels", "GetPointOfSales"}


def envelope(content):
    env = ET.Element("{%s}Envelope" % SOAP)
    ET.SubElement(env, "{%s}Body" % SOAP).append(content)
    qualify_types(env)
    return b'<?xml version="1.0" encoding="utf-8"?>' + ET.tostring(env)


def fault(message):
    f = ET.Element("{%s}Fault" % SOAP)
    ET.SubElement(f, "faultcode").text = "soap:Client"
    ET.SubElement(f, "faultstring").text = message
    return envelope(f)


def answer(service, body):
    ns = NS[service]
    call = next(iter(body))
    method = local(call.tag)
    if method not in METHODS[service]:
        raise Fault("Unknown method " + method)
    req = next(iter(call), None)
    wrapper = ET.Element("{%s}%sResponse" % (ns, method))
    res = ET.SubElement(wrapper, "{%s}%sResult" % (ns, method))
    with LOCK:
        METHODS[service][method](ns, req, res)
    return envelope(wrapper)


class Handler(BaseHTTPRequestHandler):
    protocol_version = "HTTP/1.1"

    def do_POST(self):
        service = self.path.strip("/").split("/")[-1].replace(".asmx", "")
        data = self.rfile.read(int(self.headers.get("Content-Length", "0")))
        status = 200
        try:
            if service not in NS:
                raise Fault("Unknown service " + service)
            body = answer(service, child(parse(data), "Body"))
        except Fault as e:
            status, body = 500, fault(str(e))
        except Exception as e:  # a request the stand-in cannot read
            status, body = 500, fault("%s: %s" % (type(e).__name__, e))
        self.send_response(status)
        self.send_header("Content-Type", "text/xml; charset=utf-8")
        self.send_header("Content-Length", str(len(body)))
        self.end_headers()
        self.wfile.write(body)

    def log_message(self, format, *args):
        pass


if __name__ == "__main__":
    port = int(sys.argv[1]) if len(sys.argv) > 1 else 8094
    ThreadingHTTPServer(("127.0.0.1", port), Handler).serve_forever()
