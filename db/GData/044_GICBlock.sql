-- GICBlock (044) and GICComm (076): the tickets their settings dialogs offer for a tax code
-- (frmTicketList), the tickets of the company with their tax.
CREATE VIEW ParamTicket AS SELECT CompanyCode, Code AS Ticket_Code, MinUnit AS Ticket_MinUnit, TaxCode FROM Ticket;
